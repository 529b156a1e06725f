' Edits, searches and saves one medio de solicitud record with two text fields, a name and a code,
' inside a form whose mode is held in the inherited a_enu_estadoFormulario. s_enlazar loads a
' record by id, decides whether it may be edited and sets the mode to Insertando or Consultando,
' while s_cambiarEstadoControles restyles the text boxes for each mode. The save button either
' stores the record through the data class and tells the parent to refresh its grid, or in Buscar
' mode sends it a filter built from the fields. A checkbox switches client-side help bubbles on
' both fields.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_componentes
Public Class controles_seg_doc_medioSolicitud : Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_medioSolicitud As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_medioSolicitud As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_medioSolicitud As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_medioSolicitud_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_medioSolicitud_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    #Region "Atributos"

    ''' <summary>
    ''' Bandera controlar registro editable
    ''' </summary>
    Private m_bol_registroEditable As Boolean
                 
    #End Region

    #Region "Métodos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels and the validation header only need setting once, because the controls keep their
        ' text across postbacks.
        If Not IsPostBack Then

            s_inicializarControles()

        End If

    End Sub

    ''' <summary>
    ''' The same button does two jobs: it saves in Insertando or Duplicando mode and runs a search
    ''' in Buscar mode, and does nothing in any other mode.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If a_enu_estadoFormulario = enu_estadoFormulario.Insertando Or
             a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then

            s_guardarFormulario()
            ' The parent learns of a successful save through this event. It is not reached if
            ' s_guardarFormulario throws.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Refreshes the master page's upp_barra panel after a save so it shows the new state.
            ' The cast fails if the master has no control with that id.
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then

            ' The command argument carries the WHERE-style filter built from the current field
            ' values.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If

    End Sub

    ''' <summary>
    ''' Adds or removes the client-side help handlers whenever the help checkbox changes.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
        
    End Sub

    Public Sub s_inicializarControles()
        
        lbl_medioSolicitud.Text = Resources.res_metadata.doc_mediosolicitud_mediosolicitud
        lbl_medioSolicitud_codigo.Text = Resources.res_metadata.doc_mediosolicitud_mediosolicitud_codigo

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' The base class runs first, and then each mode sets its own CSS class: _blo for read-only
    ''' viewing, _bus for searching, and plain for data entry.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Consultando Then

            s_ocultarControlesBusqueda()

            txt_medioSolicitud.CssClass = "txt_formulario_blo"
            txt_medioSolicitud_codigo.CssClass = "txt_formulario_blo"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then

            ' Clears the boxes on entering search mode so that values left from a loaded record do
            ' not end up in the filter.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_medioSolicitud.CssClass = "txt_formulario_bus"
            txt_medioSolicitud_codigo.CssClass = "txt_formulario_bus"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Insertando Or
            a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then

            s_ocultarControlesBusqueda()

            txt_medioSolicitud.CssClass = "txt_formulario"
            txt_medioSolicitud_codigo.CssClass = "txt_formulario"

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
                               
        txt_medioSolicitud.Text = ""
        txt_medioSolicitud_codigo.Text = ""

    End Sub

    ''' <summary>
    ''' Puts the cursor in the first field, the name box, after the base class has done its own
    ''' focus work.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        SetFocus(txt_medioSolicitud.ClientID)


    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        ' An id of zero or less leaves the form and the mode as they are.
        If p_int_idRegistro > 0 Then

            Dim _doc_medioSolicitud As capadatos.samm_datos.doc_medioSolicitud = New capadatos.samm_datos.doc_medioSolicitud(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid plus the type name is what the editability check uses to decide whether this
            ' record is locked.
            a_str_uid = _doc_medioSolicitud.f_str_getUid()
            ' Bloqueo del formulario
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, NameOf(capadatos.samm_datos.doc_medioSolicitud))
            If Not m_bol_registroEditable Then
                ' Ingreso los auxiliares.
                _doc_medioSolicitud.f_str_enlazarAuxiliares()
            End If

            txt_medioSolicitud.Text = _doc_medioSolicitud.a_str_medioSolicitud
            txt_medioSolicitud_codigo.Text = _doc_medioSolicitud.a_str_medioSolicitud_codigo
            If m_bol_registroEditable Then
                'Codigo original, para controlar bloqueos del formulario
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    ' Both editable branches choose Insertando, so editing an existing record uses
                    ' the same entry mode as creating one. Without the matching permission the
                    ' form falls back to Consultando.
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultando
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consultando
            End If

        End If

    End Sub

    ''' <summary>
    ''' The record's id decides the path: zero inserts a new row and any other id updates the loaded
    ''' one. A non-empty result string from the data class is treated as failure.
    ''' </summary>
    Public Sub s_guardarFormulario()

        Dim _doc_medioSolicitud As capadatos.samm_datos.doc_medioSolicitud = New capadatos.samm_datos.doc_medioSolicitud(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim _str_resultadoGuardar As String = ""


        _doc_medioSolicitud.a_str_medioSolicitud = txt_medioSolicitud.Text
        _doc_medioSolicitud.a_str_medioSolicitud_codigo = txt_medioSolicitud_codigo.Text


        If a_int_idRegistroSeleccionado = 0 Then

            _str_resultadoGuardar = _doc_medioSolicitud.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            ' When duplicating, related intermediate rows are copied from a_int_idRegistroDuplicar
            ' to the id the insert has just assigned, and only after a successful insert.
            If _str_resultadoGuardar = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
                ' Duplico las intermedias.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_medioSolicitud", a_int_idRegistroDuplicar, _doc_medioSolicitud.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("doc_medioSolicitud"), samm_web.web.f_str_licencia(True))
            End If
        Else
            _str_resultadoGuardar = _doc_medioSolicitud.f_strActualizar(Nothing)
        End If

        If _str_resultadoGuardar <> "" Then
            ' Throws so the caller's grid-refresh call does not run. The message is the resource
            ' prefix followed by the data class's error text.
            Throw New Exception(Resources.res_mensajes.errorGuardar & _str_resultadoGuardar)
        Else
            ' After an insert the id changes from 0 to the new one, so the form adopts it, and a
            ' later save then takes the update path.
            If a_int_idRegistroSeleccionado <> _doc_medioSolicitud.a_int_id Then
                a_int_idRegistroSeleccionado = _doc_medioSolicitud.a_int_id
                s_cambiarEstadoControles()
            End If
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String

        ' Starting from "1=1" lets each condition simply be added with " and ", so empty fields
        ' give a filter that matches every row.
        Dim _str_filtro As String = "1=1"

        If txt_medioSolicitud.Text <> "" Then
            ' Single quotes are doubled to keep the text inside the SQL literal, for example a'b
            ' gives [medioSolicitud] like '%a''b%', a match on any part of the value.
            _str_filtro += " and [medioSolicitud] like '%" & txt_medioSolicitud.Text.Replace("'", "''") & "%'"
        End If
        If txt_medioSolicitud_codigo.Text <> "" Then
            _str_filtro += " and [medioSolicitud_codigo] like '%" & txt_medioSolicitud_codigo.Text.Replace("'", "''") & "%'"
        End If

        Return _str_filtro

    End Function

    Private Sub establecerToolTipAyuda()

        ' The help text is placed inside a single-quoted JavaScript string. Clicking or focusing
        ' the box shows the bubble, and blurring it or typing hides tbl_bocadillo again.
        txt_medioSolicitud.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_mediosolicitud_mediosolicitud & "')"
        txt_medioSolicitud.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_mediosolicitud_mediosolicitud & "')"
        txt_medioSolicitud.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_medioSolicitud.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_medioSolicitud_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_mediosolicitud_mediosolicitud_codigo & "')"
        txt_medioSolicitud_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_mediosolicitud_mediosolicitud_codigo & "')"
        txt_medioSolicitud_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_medioSolicitud_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    ''' <summary>
    ''' Only the handlers that show the bubble are cleared, so the onblur and onkeypress handlers
    ''' that hide it stay in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_medioSolicitud.Attributes("onclick") = ""
        txt_medioSolicitud.Attributes("onfocus") = ""
        txt_medioSolicitud_codigo.Attributes("onclick") = ""
        txt_medioSolicitud_codigo.Attributes("onfocus") = ""

    End Sub

    Private Sub s_mostrarControlesBusqueda()

        
    End Sub

    Private Sub s_ocultarControlesBusqueda()

        
    End Sub
    

    #End Region

End Class
End Namespace
