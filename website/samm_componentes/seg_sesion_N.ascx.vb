' Edit and search form for a single seg_sesion record with two text fields, sesion and
' sesion_codigo. On the first request it sets the labels and, when an id is in the query string,
' loads that record and picks the form state from its editability and the user's permissions. The
' inherited a_enu_estadoFormulario drives the rest: s_cambiarEstadoControles styles the fields for
' each state. The save button either stores the record (Nuevo) or raises a grid-refresh event
' carrying a filter built from the fields (BusquedaAvanzada). After a successful save, injected
' script reports the id to the opener window and closes the current window.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_seg_seg_sesion_N
Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar from the editability check on the record's uid. As an ordinary
    ''' instance field it starts as False again on every request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and record data are set only on the first request, so a postback keeps what the
        ' user typed instead of reloading the record over it.
        If Not IsPostBack Then
            Call s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                ' An id of zero or below reaches s_enlazar, which then does nothing and leaves the
                ' fields empty.
                Call s_enlazar(CType(Request.QueryString("id"), Integer))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGuardar.Click
        'si el formulario esta en estado de Nuevo, se guarda el registro
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then
            ' s_guardarFormulario throws when the data layer returns a message, so the grid is
            ' refreshed only after a save that succeeded.
            Call s_guardarFormulario()
            Call OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BusquedaAvanzada Then
            ' The command argument is the SQL filter text, for example "1=1 and [sesion] like
            ' '%abc%'" when only the first field holds abc.
            Call OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_sesion.Text = Resources.res_metadata.seg_sesion_sesion
        lbl_sesion_codigo.Text = Resources.res_metadata.seg_sesion_sesion_codigo

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base state handling runs first, and the styles below then override it for the three
        ' states this form handles.
        MyBase.s_cambiarEstadoControles()

        'si el estado es de visualización, bloquea los controles de entrada de datos
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizacion Then

            Call s_ocultarControlesBusqueda()

            'se estable el estilo de visualización para los controles de entrada de datos
            txt_sesion.CssClass = "txt_formulario_blo"
            txt_sesion_codigo.CssClass = "txt_formulario_blo"
        End If
        'si el estado es de busqueda avanzada, limpia los controles
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BusquedaAvanzada Then
            ' Entering search mode empties both fields, so the filter starts as "1=1" until the
            ' user types criteria.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()

            'se estable el estilo de visualización para los controles de entrada de datos
            txt_sesion.CssClass = "txt_formulario_bus"
            txt_sesion_codigo.CssClass = "txt_formulario_bus"
        End If
        'si el estado es de nuevo, desbloquea los controles de entrada de datos
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then

            Call s_ocultarControlesBusqueda()

            'se estable el estilo de visualización para los controles de entrada de datos
            txt_sesion.CssClass = "txt_formulario"
            txt_sesion_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_sesion.Text = ""
        txt_sesion_codigo.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Client focus goes to the first input by its rendered client id rather than to the user
        ' control itself.
        Me.SetFocus(txt_sesion.ClientID)
    End Sub

    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim v_seg_sesion As New seg_sesion(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            'se asigna el idRegistroSeleccionado al formulario
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid, together with the table name "seg_sesion", decides below whether the record
            ' may be edited.
            a_str_uid = v_seg_sesion.f_str_getUid()

            'se determina si el registro es editable
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "seg_sesion")

            'se pasan los datos de entre la capa de datos a la capa de presentación
            If (Not m_bol_registroEditable) Then
                'si no es editable sobre registros temporales, carga los auxiliares con datos diferentes a los temporales
                v_seg_sesion.f_str_enlazarAuxiliares()
            End If

            txt_sesion.Text = v_seg_sesion.a_str_sesion
            txt_sesion_codigo.Text = v_seg_sesion.a_str_sesion_codigo

            ' The state depends on editability and permission: an editable record with id 5 opens
            ' in Nuevo (editable) only if a_bln_puedeEditar is True, and otherwise in read-only
            ' Visualizacion.
            If m_bol_registroEditable Then
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizacion
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Visualizacion
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 means no record was loaded, so the same object is inserted; any other id is
        ' updated.
        Dim v_obj_registro As New seg_sesion(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim v_str_msg As String = ""

        v_obj_registro.a_str_sesion = txt_sesion.Text
        v_obj_registro.a_str_sesion_codigo = txt_sesion_codigo.Text
        If (a_int_idRegistroSeleccionado = 0) Then
            'inserta nuevo documento
            v_str_msg = v_obj_registro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            v_str_msg = v_obj_registro.f_strActualizar(Nothing)
        End If

        ' The insert and update calls return an empty string on success; any other text is
        ' appended to the generic save error and thrown.
        If v_str_msg <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + v_str_msg)
        Else
            ' Reading a_int_id after the call gives the id the data layer holds for the saved
            ' record, which is what the opener receives.
            a_int_idRegistroSeleccionado = v_obj_registro.a_int_id
            'se indica la función del contenedor que recibe los datos de retorno
            If Request.QueryString("nx") <> "" Then
                ' nx names the opener's search function. With id 12 and nx Cliente, the opener
                ' runs capturarNuevoID('12','s_busquedaAvanzada_Cliente()'). The encoding keeps
                ' quotes in nx from breaking the script's string literal.
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If

            s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every criterion be appended as " and ..." whether or not an
        ' earlier one was added. With both fields empty, the filter matches all rows.
        Dim v_str_filtro As String = "1=1"

        If txt_sesion.Text <> "" Then
            ' Single quotes are doubled so the input stays inside the SQL literal: O'Neil becomes
            ' '%O''Neil%'.
            v_str_filtro += " and [sesion] like '%" & txt_sesion.Text.Replace("'", "''") & "%'"
        End If
        If txt_sesion_codigo.Text <> "" Then
            v_str_filtro += " and [sesion_codigo] like '%" & txt_sesion_codigo.Text.Replace("'", "''") & "%'"
        End If

        Return v_str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' The help text from resources is placed inside a single-quoted JavaScript literal. It
        ' appears on click or focus, and the bubble is hidden again on blur or on any key press.
        txt_sesion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion & "')"
        txt_sesion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion & "')"
        txt_sesion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sesion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_sesion_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion_codigo & "')"
        txt_sesion_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_sesion_sesion_codigo & "')"
        txt_sesion_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sesion_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Only the click and focus handlers are cleared. The blur and keypress handlers that hide the
    ''' bubble stay attached to both fields.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_sesion.Attributes("onclick") = ""
        txt_sesion.Attributes("onfocus") = ""
        txt_sesion_codigo.Attributes("onclick") = ""
        txt_sesion_codigo.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

End Class
End Namespace
