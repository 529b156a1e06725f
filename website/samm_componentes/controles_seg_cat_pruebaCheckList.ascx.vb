' Code-behind for a user control that edits, copies and searches records with a text, a code and
' an active flag. The inherited form state (a_enu_estadoFormulario) drives everything: s_enlazar
' loads a record and picks the state, s_cambiarEstadoControles restyles the fields for that state,
' and the save button either persists the record or sends a search filter. Results reach the
' hosting page through OnActualizaGrilla events. A help checkbox attaches or removes client-side
' help bubbles on the three fields.
Imports website.samm_web
Imports samm_logica
Imports capadatos
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_cat_pruebaCheckList
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded record's uid; when
    ''' False the form is forced into consulta state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos"


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and resource texts only need setting on the first request, since the controls
        ' keep them across postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    '*** acciones de pagina
#Region "acciones de pagina"
    '----------------------------------
    '----------------------------------
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        ' In nuevo and copiar the click saves. In busqueda it only passes the filter to the page.
        ' In any other state, such as consulta, it does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or _
           a_enu_estadoFormulario = enu_estadoFormulario.copiar Then
            'guardarFormulario
            s_guardarFormulario()

            'event para que la pagina actualize la grilla
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            'actualizar la barra
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            'event para que la pagina actualize la grilla
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub
    '----------------------------------
    '----------------------------------
#End Region

    '*** eventos
#Region "eventos"
    '----------------------------------
    '----------------------------------
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Checking the box attaches the help-bubble handlers and unchecking removes them; the
        ' change applies to the next rendering of the fields.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    '----------------------------------
    '----------------------------------
#End Region

#End Region

#Region "Procedimientos"


    Public Sub s_inicializarControles()
        'lbls
        lbl_pruebaCheckList.Text = Resources.res_metadata.cat_pruebachecklist_pruebachecklist

        lbl_pruebaCheckList_codigo.Text = Resources.res_metadata.cat_pruebachecklist_pruebachecklist_codigo

        'mensaje campos obligatorios
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' The active-flag label is looked up by resource name at run time rather than through a
        ' typed resource property like the two labels above.
        lbl_activo.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_pruebaCheckList_activo")

    End Sub


    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base state handling runs first; the branches below only override CSS classes and
        ' search controls for the current state.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then 'consulta

            s_ocultarControlesBusqueda()

            ' The _blo classes style the fields as locked for read-only consulta mode.
            txt_pruebaCheckList.CssClass = "txt_formulario_blo"
            txt_pruebaCheckList_codigo.CssClass = "txt_formulario_blo"
            rbl_activo.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then 'busqueda

            'limpiar
            s_limpiarControles()

            s_mostrarControlesBusqueda()

            txt_pruebaCheckList.CssClass = "txt_formulario_bus"
            txt_pruebaCheckList_codigo.CssClass = "txt_formulario_bus"
            rbl_activo.CssClass = "rbl_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or _
            a_enu_estadoFormulario = enu_estadoFormulario.copiar Then 'nuevo

            s_ocultarControlesBusqueda()

            txt_pruebaCheckList.CssClass = "txt_formulario"
            txt_pruebaCheckList_codigo.CssClass = "txt_formulario"
            rbl_activo.CssClass = "rbl"
        End If


    End Sub
    '-------------------------------------------

    Public Overrides Sub s_limpiarControles()
        'valores
        txt_pruebaCheckList.Text = ""
        txt_pruebaCheckList_codigo.Text = ""
        ' Setting Nothing leaves no radio option selected, so an empty SelectedValue makes
        ' f_str_obtenerFiltro skip the activo condition.
        rbl_activo.SelectedValue = Nothing


    End Sub


    '----------------------------------------------
    '----------------------------------------------
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' SetFocus takes the rendered ClientID so the browser focuses the text box inside this
        ' control.
        SetFocus(txt_pruebaCheckList.ClientID)
    End Sub
    '----------------------------------------------
    '----------------------------------------------
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or less loads nothing and leaves the fields and state as they are.
        If p_int_idRegistro > 0 Then

            Dim objeto As New capadatos.samm_datos.cat_pruebaCheckList(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = objeto.f_str_getUid
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_pruebaCheckList")

            ' Auxiliary data is bound only for records that are not editable.
            If Not m_bol_registroEditable Then
                objeto.f_str_enlazarAuxiliares()
            End If

            txt_pruebaCheckList.Text = objeto.a_str_pruebaCheckList
            txt_pruebaCheckList_codigo.Text = objeto.a_str_pruebaCheckList_codigo

            ' The flag is stored in the radio list as "1" or "0", the same values
            ' s_guardarFormulario and f_str_obtenerFiltro read back.
            If objeto.a_bol_activo Then
                rbl_activo.SelectedValue = "1"
            Else
                rbl_activo.SelectedValue = "0"
            End If


            ' Since the selected id was set to the positive id just above, an editable record
            ' opens in the nuevo (edit) state when a_bln_puedeEditar is True, and otherwise in
            ' consulta.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                Else
                    If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.consulta
                    End If
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If
        End If
    End Sub
    '----------------------------------------------
    '----------------------------------------------
    Public Sub s_guardarFormulario()

        ' The data object is built from the selected id: zero means a new record, and a positive
        ' id means an update of that record.
        Dim objeto As New capadatos.samm_datos.cat_pruebaCheckList(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_error As String = ""
        'enlazar
        objeto.a_str_pruebaCheckList = txt_pruebaCheckList.Text
        objeto.a_str_pruebaCheckList_codigo = txt_pruebaCheckList_codigo.Text
        ' VB's string-to-Boolean conversion reads "1" as True and "0" as False, matching the
        ' values written in s_enlazar.
        objeto.a_bol_activo = CType(rbl_activo.SelectedValue, Boolean)

        If a_int_idRegistroSeleccionado = 0 Then
            str_error = objeto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' In copiar mode, after a successful insert, the linked rows of the source record
            ' (a_int_idRegistroDuplicar) are duplicated onto the new id (objeto.a_int_id).
            If str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.copiar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_pruebaCheckList", a_int_idRegistroDuplicar, objeto.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("cat_pruebaCheckList"), web.f_str_licencia(True))
            End If
        Else
            str_error = objeto.f_strActualizar(Nothing)
        End If

        If str_error <> "" Then
            ' Any error text from insert or update aborts the save with the generic save message
            ' prefixed, so callers never see a partial success.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If

        ' After an insert the object carries its new id. Storing it makes the next save an update,
        ' and the controls are refreshed for the new record.
        If a_int_idRegistroSeleccionado <> objeto.a_int_id Then
            a_int_idRegistroSeleccionado = objeto.a_int_id
            s_cambiarEstadoControles()
        End If


    End Sub
    '----------------------------------------------
    '----------------------------------------------
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets each filled field append " and ..." with no special case for
        ' the first condition. For example, text ab'c and active "1" give "1=1 and
        ' [pruebaCheckList] like '%ab''c%' and [activo] = 1".
        Dim str_filtro As String = "1=1"

        ' Single quotes are doubled so the value stays inside the SQL string literal; the %
        ' wildcards make it a contains-match.
        If txt_pruebaCheckList.Text <> "" Then str_filtro += " and [pruebaCheckList] like '%" & txt_pruebaCheckList.Text.Replace("'", "''") & "%'"
        If txt_pruebaCheckList_codigo.Text <> "" Then str_filtro += " and [pruebaCheckList_codigo] like '%" & txt_pruebaCheckList_codigo.Text.Replace("'", "''") & "%'"
        ' The radio value is appended unquoted because it is "1" or "0".
        If rbl_activo.SelectedValue <> "" Then str_filtro += " and [activo] = " & rbl_activo.SelectedValue
        Return str_filtro
    End Function
    '----------------------------------------------
    '----------------------------------------------
#End Region

#Region "toolTip"

    Private Sub establecerToolTipAyuda()
        'prueba
        txt_pruebaCheckList.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_pruebachecklist_pruebachecklist & "')"
        txt_pruebaCheckList.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_pruebachecklist_pruebachecklist & "')"
        txt_pruebaCheckList.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_pruebaCheckList.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'codigo
        txt_pruebaCheckList_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_pruebachecklist_pruebachecklist_codigo & "')"
        txt_pruebaCheckList_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_pruebachecklist_pruebachecklist_codigo & "')"
        txt_pruebaCheckList_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_pruebaCheckList_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        'activo
        rbl_activo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_pruebaCheckList_activo") & "')"
        rbl_activo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_pruebaCheckList_activo") & "')"
        ' While the pointer is over the radio list, the document mousedown handler is cleared so
        ' clicking an option does not hide the bubble; leaving the list restores
        ' ocultar_bocadillo.
        rbl_activo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_activo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    Private Sub quitarToolTipAyuda()
        'prueba
        txt_pruebaCheckList.Attributes("onclick") = ""
        txt_pruebaCheckList.Attributes("onfocus") = ""

        'codigo
        txt_pruebaCheckList_codigo.Attributes("onclick") = ""
        txt_pruebaCheckList_codigo.Attributes("onfocus") = ""

        'activo
        rbl_activo.Attributes("onclick") = ""
        rbl_activo.Attributes("onfocus") = ""
    End Sub

#End Region

#Region "busqueda"


    Private Sub s_mostrarControlesBusqueda()


    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub


#End Region

End Class
End Namespace
