' Loads, edits, saves and searches one gen_accesosSamm record in a user control built on
' formularioASCX. The inherited state a_enu_estadoFormulario drives it all. s_enlazar fills the
' text boxes and radio lists from a record id, then sets the state to edit or lock.
' s_cambiarEstadoControles restyles the fields for that state. The save button either persists
' through s_guardarFormulario or, in search mode, builds a WHERE-style filter with
' f_str_obtenerFiltro, and both paths notify the parent through OnActualizaGrilla.
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion

Namespace samm_componentes
Public Class controles_seg_gen_accesosSamm
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar and read later in that same method; as a plain instance field its value is
    ''' not kept from one request to the next.
    ''' </summary>
    Private m_bol_registroEditable As Boolean                          'si el registro que se está enlazando es editable

#Region "Eventos"

    'Carga inicial del control
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Label texts are assigned only on the first request, so later postbacks depend on the
        ' labels keeping those texts.
        If Not IsPostBack Then
            Call s_inicializarControles()
        End If
    End Sub

    'Guarda el registro
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' Edit and duplicate both save. If s_guardarFormulario throws, the grid notification and
        ' bar update below are skipped and the exception propagates.
        If a_enu_estadoFormulario = enu_estadoFormulario._editar Or a_enu_estadoFormulario = enu_estadoFormulario._duplicar Then
            Call s_guardarFormulario()
            ' The grid is told "guardarRegistro" with an empty argument, unlike the search path,
            ' which passes the filter.
            Call OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            'Actualiza la barra
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            Return
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario._buscar Then
            ' In search mode the filter string travels as the command argument, e.g. "1=1 and
            ' [esHijo] = 1".
            Call OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    'Muestra los campos de ayuda
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then   'Muestra los campos de ayuda
            Call establecerToolTipAyuda()
        Else
            ' Only the handlers that show the bubble are cleared; the hide handlers and radio-list
            ' mouse handlers set by establecerToolTipAyuda stay in place.
            Call quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos"
    'Inicializa los controles del formulario
    Sub s_inicializarControles()
        lbl_accesosSamm.Text = Resources.res_metadata.gen_accesossamm_accesossamm
        lbl_accesosSamm_codigo.Text = Resources.res_metadata.gen_accesossamm_accesossamm_codigo
        lbl_direccionIP.Text = Resources.res_metadata.gen_accesossamm_direccionip
        lbl_esHijo.Text = Resources.res_metadata.gen_accesossamm_eshijo
        lbl_esSalida.Text = Resources.res_metadata.gen_accesossamm_essalida
        lbl_edita.Text = Resources.res_metadata.gen_accesossamm_edita
        ' The validation summary shows a resource header above the list of required-field errors.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    'Candia el estado de los controles segun la accion que se esta realizando
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base behaviour runs first, then the field styles are set. The three state checks are
        ' independent, so any state other than lock, search, edit or duplicate leaves the styles
        ' as they were.
        MyBase.s_cambiarEstadoControles()
        ' Locked mode uses the _blo classes for every field.
        If a_enu_estadoFormulario = enu_estadoFormulario._bloquear Then
            Call s_ocultarControlesBusqueda()

            txt_accesosSamm.CssClass = "txt_formulario_blo"
            txt_accesosSamm_codigo.CssClass = "txt_formulario_blo"
            txt_direccionIP.CssClass = "txt_formulario_blo"
            rbl_esHijo.CssClass = "rbl_blo"
            rbl_esSalida.CssClass = "rbl_blo"
            rbl_edita.CssClass = "rbl_blo"
        End If


        If a_enu_estadoFormulario = enu_estadoFormulario._buscar Then
            ' Entering search clears all fields, so an untouched search yields the bare filter
            ' "1=1".
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()

            txt_accesosSamm.CssClass = "txt_formulario_bus"
            txt_accesosSamm_codigo.CssClass = "txt_formulario_bus"
            txt_direccionIP.CssClass = "txt_formulario_bus"
            rbl_esHijo.CssClass = "rbl_bus"
            rbl_esSalida.CssClass = "rbl_bus"
            rbl_edita.CssClass = "rbl_bus"
        End If

        ' Edit and duplicate share the plain editable styles.
        If a_enu_estadoFormulario = enu_estadoFormulario._editar Or a_enu_estadoFormulario = enu_estadoFormulario._duplicar Then
            Call s_ocultarControlesBusqueda()

            txt_accesosSamm.CssClass = "txt_formulario"
            txt_accesosSamm_codigo.CssClass = "txt_formulario"
            txt_direccionIP.CssClass = "txt_formulario"
            rbl_esHijo.CssClass = "rbl"
            rbl_esSalida.CssClass = "rbl"
            rbl_edita.CssClass = "rbl"
        End If
    End Sub

    'Inicializa los controles a su estado inicial
    Public Overrides Sub s_limpiarControles()
        txt_accesosSamm.Text = ""
        txt_accesosSamm_codigo.Text = ""
        txt_direccionIP.Text = ""
        ' Assigning Nothing clears the radio selection, so SelectedValue becomes "" and
        ' f_str_obtenerFiltro and s_guardarFormulario both skip that field.
        rbl_esHijo.SelectedValue = Nothing
        rbl_esSalida.SelectedValue = Nothing
        rbl_edita.SelectedValue = Nothing
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Moves client focus to the first text box by its rendered client id.
        SetFocus(txt_accesosSamm.ClientID)
    End Sub

    'Enlaza el panel con la fila de la base de datos
    Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below are ignored, leaving fields, id and state unchanged.
        If p_int_idRegistro <= 0 Then Return

        Dim l_obj_accesosSamm As New capadatos.samm_datos.gen_accesosSamm(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
        a_int_idRegistroSeleccionado = p_int_idRegistro
        a_str_uid = l_obj_accesosSamm.f_str_getUid

        ' Editability is judged from the record uid and the table name, not from the form
        ' permissions.
        m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gen_accesosSamm")

        If Not m_bol_registroEditable Then                              'si el usuario solo tiene acceso de lectura se enlazan las tablas auxiliares que necesitan consulta
            ' The returned string is not used.
            l_obj_accesosSamm.f_str_enlazarAuxiliares()
        End If


        txt_accesosSamm.Text = l_obj_accesosSamm.a_str_accesosSamm
        txt_accesosSamm_codigo.Text = l_obj_accesosSamm.a_str_accesosSamm_codigo
        txt_direccionIP.Text = l_obj_accesosSamm.a_str_direccionIP
        ' Each Boolean maps to the radio item "1" or "0"; the lists must contain items with those
        ' values, otherwise ASP.NET rejects the SelectedValue assignment.
        If l_obj_accesosSamm.a_bol_esHijo Then
            rbl_esHijo.SelectedValue = "1"
        Else
            rbl_esHijo.SelectedValue = "0"
        End If
        If l_obj_accesosSamm.a_bol_esSalida Then
            rbl_esSalida.SelectedValue = "1"
        Else
            rbl_esSalida.SelectedValue = "0"
        End If
        If l_obj_accesosSamm.a_bol_edita Then
            rbl_edita.SelectedValue = "1"
        Else
            rbl_edita.SelectedValue = "0"
        End If


        ' An editable record enters edit mode only with the matching create or edit permission;
        ' for example, an editable record with a_bln_puedeEditar False ends up locked.
        If m_bol_registroEditable Then
            If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then                          'si el registro es nuevo y se tienen permisos para crear se habilita para edicion
                a_enu_estadoFormulario = enu_estadoFormulario._editar
            ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then                     'si el registro ya existe y se tienen permisos para editar se habilita para edicion
                a_enu_estadoFormulario = enu_estadoFormulario._editar
            Else                                                    'si el registro no corresponde a ninguno de los casos anteriores se deja solo para lectura
                a_enu_estadoFormulario = enu_estadoFormulario._bloquear
            End If
        Else
            a_enu_estadoFormulario = enu_estadoFormulario._bloquear                             'si el registro no es editable se deja solo para lectura
        End If

    End Sub

    'Guarda el registro 
    Public Sub s_guardarFormulario()
        ' The record is loaded by the selected id first, so fields the form does not touch keep
        ' their stored values.
        Dim l_obj_accesosSamm As New capadatos.samm_datos.gen_accesosSamm(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_str_error As String = ""

        l_obj_accesosSamm.a_str_accesosSamm = txt_accesosSamm.Text
        l_obj_accesosSamm.a_str_accesosSamm_codigo = txt_accesosSamm_codigo.Text
        l_obj_accesosSamm.a_str_direccionIP = txt_direccionIP.Text
        ' An empty selection leaves the loaded value unchanged. CType turns "1" into True and "0"
        ' into False through VB string-to-Boolean conversion.
        If rbl_esHijo.SelectedValue <> Nothing Then
            l_obj_accesosSamm.a_bol_esHijo = CType(rbl_esHijo.SelectedValue, Boolean)
        End If
        If rbl_esSalida.SelectedValue <> Nothing Then
            l_obj_accesosSamm.a_bol_esSalida = CType(rbl_esSalida.SelectedValue, Boolean)
        End If
        If rbl_edita.SelectedValue <> Nothing Then
            l_obj_accesosSamm.a_bol_edita = CType(rbl_edita.SelectedValue, Boolean)
        End If

        ' A selected id of 0 means the record does not exist yet, so it is inserted.
        If a_int_idRegistroSeleccionado = 0 Then  'si es un insert
            l_str_error = l_obj_accesosSamm.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

            ' Intermediate-table rows are copied from a_int_idRegistroDuplicar to the new id only
            ' when the insert reported no error; the copy's return value is not checked.
            If l_str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario._duplicar Then 'si es una duplicacion
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_accesosSamm", a_int_idRegistroDuplicar, l_obj_accesosSamm.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("gen_accesosSamm"), samm_web.web.f_str_licencia(True))
            End If
        Else  'si es un update
            l_str_error = l_obj_accesosSamm.f_strActualizar(Nothing)
        End If

        ' Any error text is appended to the resource prefix and thrown, which stops the click
        ' handler before the grid refresh.
        If l_str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + l_str_error)
        End If

        ' After an insert the object carries its new id, which differs from the old 0, so the
        ' control adopts it and restyles. After an update the ids match and nothing changes.
        If a_int_idRegistroSeleccionado <> l_obj_accesosSamm.a_int_id Then             'si es un nuevo registro y se guardo con exito
            a_int_idRegistroSeleccionado = l_obj_accesosSamm.a_int_id                    'guarda el id del registro editado
            Call s_cambiarEstadoControles()
        End If
    End Sub

    'Retorna un string con el filtro que se usa para caragar los datos del gridview
    Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every condition be appended with " and ". For example,
        ' direccionIP typed as 10.0 gives "1=1 and [direccionIP] like '%10.0%'".
        Dim l_str_filtro As String = "1=1"
        If txt_accesosSamm.Text <> "" Then
            ' Single quotes are doubled before the text is placed inside the quoted LIKE pattern,
            ' so O'Neil becomes '%O''Neil%'.
            l_str_filtro += " and [accesosSamm] like '%" & txt_accesosSamm.Text.Replace("'", "''") & "%'"
        End If
        If txt_accesosSamm_codigo.Text <> "" Then
            l_str_filtro += " and [accesosSamm_codigo] like '%" & txt_accesosSamm_codigo.Text.Replace("'", "''") & "%'"
        End If
        If txt_direccionIP.Text <> "" Then
            l_str_filtro += " and [direccionIP] like '%" & txt_direccionIP.Text.Replace("'", "''") & "%'"
        End If
        If rbl_esHijo.SelectedValue <> "" Then
            ' The radio value ("1" or "0") is appended unquoted as a number.
            l_str_filtro += " and [esHijo] = " & rbl_esHijo.SelectedValue
        End If
        If rbl_esSalida.SelectedValue <> "" Then
            l_str_filtro += " and [esSalida] = " & rbl_esSalida.SelectedValue
        End If
        If rbl_edita.SelectedValue <> "" Then
            l_str_filtro += " and [edita] = " & rbl_edita.SelectedValue
        End If
        Return l_str_filtro
    End Function
#End Region

#Region "Funciones Privadas"
    'Establece los valores de ayuda en pantalla de los controles
    Private Sub establecerToolTipAyuda()
        ' Each text box shows the help bubble on click or focus, with its resource text placed
        ' inside a single-quoted JavaScript string, and hides it again on blur or keypress.
        txt_accesosSamm.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm & "')"
        txt_accesosSamm.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm & "')"
        txt_accesosSamm.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_accesosSamm.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_accesosSamm_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm_codigo & "')"
        txt_accesosSamm_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm_codigo & "')"
        txt_accesosSamm_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_accesosSamm_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionIP.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_direccionip & "')"
        txt_direccionIP.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_direccionip & "')"
        txt_direccionIP.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccionIP.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esHijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_eshijo & "')"
        rbl_esHijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_eshijo & "')"
        ' While the pointer is over a radio list, document.onmousedown is cleared, so a press
        ' inside the list does not run ocultar_bocadillo. Leaving the list restores it.
        rbl_esHijo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esHijo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_esSalida.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_essalida & "')"
        rbl_esSalida.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_essalida & "')"
        rbl_esSalida.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esSalida.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_edita.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_edita & "')"
        rbl_edita.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_edita & "')"
        rbl_edita.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_edita.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    'Quita los valores de ayuda en pantalla de los controles
    Private Sub quitarToolTipAyuda()
        ' Blank strings replace the show-bubble handlers for each field.
        txt_accesosSamm.Attributes("onclick") = ""
        txt_accesosSamm.Attributes("onfocus") = ""
        txt_accesosSamm_codigo.Attributes("onclick") = ""
        txt_accesosSamm_codigo.Attributes("onfocus") = ""
        txt_direccionIP.Attributes("onclick") = ""
        txt_direccionIP.Attributes("onfocus") = ""
        rbl_esHijo.Attributes("onclick") = ""
        rbl_esHijo.Attributes("onfocus") = ""
        rbl_esSalida.Attributes("onclick") = ""
        rbl_esSalida.Attributes("onfocus") = ""
        rbl_edita.Attributes("onclick") = ""
        rbl_edita.Attributes("onfocus") = ""

    End Sub

    'Hace invisibles los controles que son necesarios para la función y que no se incluyen en las busquedas
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    'Hace visibles los controles que son necesarios para la función y que no se incluyen en las busquedas
    Private Sub s_ocultarControlesBusqueda()

    End Sub
#End Region

End Class
End Namespace
