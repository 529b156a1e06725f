' Edits, searches and displays one doc_opcionCondicion record through two text boxes and the
' bus_condicion picker. s_enlazar loads a record, decides whether it is editable and sets the
' inherited a_enu_estadoFormulario. s_cambiarEstadoControles restyles the fields for that state.
' imbGuardar_Click either saves through s_guardarFormulario or raises a grid refresh with the
' filter from f_str_obtenerFiltro. The inherited a_int_idRegistroSeleccionado links these calls:
' zero makes the save an insert, and a positive value set by s_enlazar makes it an update.
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web
Imports website.Resources
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.Common

Namespace samm_componentes
Partial Class controles_seg_doc_opcionCondicion
    Inherits formularioASCX
    ''' <summary>
    ''' Set by s_enlazar. When False, the picker shows the record's auxiliary display text instead
    ''' of a selectable id, and the form is kept in consultando.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are filled only on the first request; on postbacks their text comes back from
        ' view state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Both states save. s_enlazar also puts editable existing records into insertando, so this
        ' branch covers updates too, and s_guardarFormulario picks insert or update by id.
        If a_enu_estadoFormulario = enu_estadoFormulario.insertando _
        Or a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_guardarFormulario()
            '---disparar evento para actualizar grilla, barra de menu (estado de botones) y estado actual formulario
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Refreshes the master page's toolbar panel so its button states match the form's new
            ' state.
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            '---disparar evento para actualizar grilla
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            ' Help bubbles are wired to the fields only while the checkbox is checked.
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_opcionCondicion.Text = res_metadata.doc_opcioncondicion_opcioncondicion
        lbl_opcionCondicion_codigo.Text = res_metadata.doc_opcioncondicion_opcioncondicion_codigo
        lbl_id_condicion.Text = res_metadata.doc_opcioncondicion_id_condicion
        vlsFormulario.HeaderText = res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' The base runs first, then per-state styling: consultando uses the _blo classes, buscando
    ''' clears the fields and uses the _bus classes, and insert or duplicate use the plain classes.
    ''' Any other state leaves the classes as they were.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.consultando Then
            s_ocultarControlesBusqueda()
            txt_opcionCondicion.CssClass = "txt_formulario_blo"
            txt_opcionCondicion_codigo.CssClass = "txt_formulario_blo"
            bus_condicion.CssClass = "_blo"

        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.buscando Then
            ' Starting a search from empty fields means f_str_obtenerFiltro returns just "1=1"
            ' until the user enters something.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_opcionCondicion.CssClass = "txt_formulario_bus"
            txt_opcionCondicion_codigo.CssClass = "txt_formulario_bus"
            bus_condicion.CssClass = "_bus"

        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.insertando _
        Or a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
            s_ocultarControlesBusqueda()
            txt_opcionCondicion.CssClass = "txt_formulario"
            txt_opcionCondicion_codigo.CssClass = "txt_formulario"
            bus_condicion.CssClass = ""


        End If
    End Sub
  

    Public Overrides Sub s_limpiarControles()
        txt_opcionCondicion.Text = ""
        txt_opcionCondicion_codigo.Text = ""
        bus_condicion.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_opcionCondicion.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below do nothing, leaving the fields and the state unchanged.
        If p_int_idRegistro > 0 Then
            Dim l_doc_opcionCondicion As New doc_opcionCondicion(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_doc_opcionCondicion.f_str_getUid
            ' Editability is decided from the record's uid together with its table name.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_opcionCondicion")

            If Not m_bol_registroEditable Then
                ' Only read-only records load auxiliary values; a_str_condicion_aux, used below
                ' for the picker text, comes from them.
                l_doc_opcionCondicion.f_str_enlazarAuxiliares()
            End If

            '---INICIO seccion campos metadata
            txt_opcionCondicion.Text = l_doc_opcionCondicion.a_str_opcionCondicion
            txt_opcionCondicion_codigo.Text = l_doc_opcionCondicion.a_str_opcionCondicion_codigo
            If m_bol_registroEditable Then
                bus_condicion.ValorSeleccionado = l_doc_opcionCondicion.a_int_id_condicion
                bus_condicion.a_str_texto = ""
            Else
                bus_condicion.a_str_texto = l_doc_opcionCondicion.a_str_condicion_aux
            End If

            '---FIN seccion campos metadata
            If m_bol_registroEditable Then
                ' a_int_idRegistroSeleccionado already holds the positive id at this point, so for
                ' an editable record the result rests on a_bln_puedeEditar: insertando if set,
                ' consultando otherwise.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.insertando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.consultando
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consultando
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 gives a fresh object to insert; a positive id loads the existing record to
        ' update.
        Dim l_doc_opcionCondicion As New doc_opcionCondicion(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_str_resultado As String = ""

        l_doc_opcionCondicion.a_str_opcionCondicion = txt_opcionCondicion.Text
        l_doc_opcionCondicion.a_str_opcionCondicion_codigo = txt_opcionCondicion_codigo.Text
        ' -1 means no condition is chosen, and the object's id_condicion is then left as
        ' constructed.
        If bus_condicion.ValorSeleccionado <> -1 Then
            l_doc_opcionCondicion.a_int_id_condicion = bus_condicion.ValorSeleccionado
        End If
        '---FIN seccion campos metadata

        If a_int_idRegistroSeleccionado = 0 Then
            ' An empty result string means success; any other text is the error message.
            l_str_resultado = l_doc_opcionCondicion.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            '---en la duplicación, si el registro original tiene datos en tablas intermedias, debe duplicarlos
            If l_str_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.duplicando Then
                ' Runs only after a successful insert in duplicate mode. It copies
                ' intermediate-table rows from a_int_idRegistroDuplicar to the newly assigned
                ' a_int_id, and its return value is not checked.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_opcionCondicion", a_int_idRegistroDuplicar, l_doc_opcionCondicion.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("doc_opcionCondicion"), web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_doc_opcionCondicion.f_strActualizar(Nothing)
        End If

        If l_str_resultado <> "" Then
            ' The exception propagates to imbGuardar_Click, so the grid and toolbar refresh there
            ' is skipped.
            Throw New Exception(res_mensajes.errorGuardar & l_str_resultado)
        ElseIf a_int_idRegistroSeleccionado <> l_doc_opcionCondicion.a_int_id Then
            a_int_idRegistroSeleccionado = l_doc_opcionCondicion.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub
   
    ''' <summary>
    ''' Example: text O'Ri, an empty code and condition 7 give "1=1 and [opcionCondicion] like
    ''' '%O''Ri%' and [id_condicion] =7". The "1=1" start lets every clause begin with " and", and
    ''' doubling the quote keeps it inside the string literal.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String = "1=1"
        '------CAMPOS METADATA---------

        If txt_opcionCondicion.Text <> "" Then l_str_filtro &= " and [opcionCondicion] like '%" & Replace(txt_opcionCondicion.Text, "'", "''") & "%'"
        If txt_opcionCondicion_codigo.Text <> "" Then l_str_filtro &= " and [opcionCondicion_codigo] like '%" & Replace(txt_opcionCondicion_codigo.Text, "'", "''") & "%'"
        If bus_condicion.ValorSeleccionado <> -1 Then l_str_filtro &= " and [id_condicion] =" & CStr(bus_condicion.ValorSeleccionado)
        '---FIN CAMPOS METADATA---------

        Return l_str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' Each text box shows its help bubble on click or focus and hides it on blur or keypress;
        ' the picker receives its help text through textoBocadillo.
        txt_opcionCondicion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_opcioncondicion_opcioncondicion & "')"
        txt_opcionCondicion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_opcioncondicion_opcioncondicion & "')"
        txt_opcionCondicion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionCondicion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionCondicion_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_opcioncondicion_opcioncondicion_codigo & "')"
        txt_opcionCondicion_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.doc_opcioncondicion_opcioncondicion_codigo & "')"
        txt_opcionCondicion_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionCondicion_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_condicion.textoBocadillo = res_campoAyuda.doc_opcioncondicion_id_condicion
    End Sub
    ''' <summary>
    ''' Only onclick and onfocus are cleared; the onblur and onkeypress handlers remain, and they
    ''' only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_opcionCondicion.Attributes("onclick") = ""
        txt_opcionCondicion.Attributes("onfocus") = ""
        txt_opcionCondicion_codigo.Attributes("onclick") = ""
        txt_opcionCondicion_codigo.Attributes("onfocus") = ""
        bus_condicion.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Empty body, called when the form enters buscando.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Empty body, called when the form enters consultando, insertando or duplicando.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub
End Class
End Namespace
