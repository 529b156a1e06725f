Imports System.Data.Common
Imports capadatos
Imports fenvovel_logica
Imports controles
Imports fenvovel_web = website.samm_web

Namespace fenvovel_componentes
Partial Class controles_seg_doc_evaluacion
    Inherits fenvovel_web.formularioASCX
    ''' <summary>
    ''' This flag is a plain field, so it holds a value only during the request in which s_enlazar
    ''' ran.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos de la Pagina"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '   Verificamos que la página no haya sido recargada
        If IsPostBack = False Then
            ' Labels are filled only on the first load, and postbacks keep them through view
            ' state.
            s_inicializarControles()
        End If
    End Sub

#Region "Controles"
#Region "Botones"
    ''' <summary>
    ''' Evento que se dispara cuando se hace click sobre un botón.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' States 0 and 3 save, with 3 also duplicating questions and options. State 1 runs a
        ' search. State 2 is read-only and does nothing.
        If (a_enu_estadoFormulario = 0 Or a_enu_estadoFormulario = 3) Then
            Call s_guardarFormulario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = 1 Then
            '   Mostramos los resultados de la busqueda en el Grid
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

#End Region

#Region "CheckBox"
    ''' <summary>
    ''' Controla la visualización del bocadillo de la ayuda según el estado del CheckBox ayudaCampo.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#End Region
#End Region

#Region "Metodos Establecer Propiedades multi-idioma"
    '''-------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Muestra los textos de la página en el idioma seleccionado.
    ''' </summary>
    '''-------------------------------------------------------------------------------------------------
    Sub s_inicializarControles()
        lbl_evaluacion.Text = Resources.res_metadata.doc_evaluacion_evaluacion
        lbl_evaluacion_codigo.Text = Resources.res_metadata.doc_evaluacion_evaluacion_codigo
        lbl_activa.Text = Resources.res_metadata.doc_evaluacion_activa
        lbl_id_subTipodocumento.Text = Resources.res_metadata.doc_evaluacion_id_subtipodocumento
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

#End Region

#Region "Métodos sobreescritos por el programador"

    ''' <summary>
    ''' Cambia el estado de 'Visualización, Búsqueda, Edición' para el formulario.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        ' The base class runs first. The states then set validators and CSS: 2 is read-only, 1 is
        ' search, and 0 or 3 is edit.
        If a_enu_estadoFormulario = 2 Then
            '   Ocultamos controles de la barra
            s_ocultarControlesBusqueda()
            '   Eliminamos los validadores de los controles
            s_quitarPropiedadesEdicion()
            '   Modificamos el estilo
            txt_evaluacion.CssClass = "txt_formulario_blo"
            txt_evaluacion_codigo.CssClass = "txt_formulario_blo"
            rbl_activa.CssClass = "rbl_blo"
            bus_subTipodocumento.CssClass = "_blo"
        End If

        ' The controls are cleared on entering search, so leftover record values do not become
        ' filter conditions.
        If a_enu_estadoFormulario = 1 Then

            '   Limpiamos los controles
            s_limpiarControles()

            '   Mostramos controles de la barra
            s_mostrarControlesBusqueda()

            '   Eliminamos los validadores de los controles
            s_quitarPropiedadesEdicion()

            '   Modificamos los estilos
            txt_evaluacion.CssClass = "txt_formulario_bus"
            txt_evaluacion_codigo.CssClass = "txt_formulario_bus"
            rbl_activa.CssClass = "rbl_bus"
            bus_subTipodocumento.CssClass = "_bus"
        End If

        If a_enu_estadoFormulario = 0 Or a_enu_estadoFormulario = 3 Then
            '   Ocultamos controles de la barra
            s_ocultarControlesBusqueda()

            '   Activamos los validadores de los controles
            s_controlesEdicion()
            '   Modificamos los estilos
            txt_evaluacion.CssClass = "txt_formulario"
            txt_evaluacion_codigo.CssClass = "txt_formulario"
            rbl_activa.CssClass = "rbl"
            bus_subTipodocumento.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' Limpia los controles del formulario.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_evaluacion.Text = ""
        txt_evaluacion_codigo.Text = ""
        rbl_activa.SelectedValue = Nothing
        bus_subTipodocumento.s_limpiar()
    End Sub

    ''' <summary>
    ''' Establece el foco en un control específico del formulario.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_evaluacion.ClientID)
    End Sub

    ''' <summary>
    ''' Enlaza los datos del objeto con los controles del formulario.
    ''' </summary>
    ''' <param name="p_int_idRegistro">Id del registro a editar</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less leave the form untouched.
        If p_int_idRegistro > 0 Then
            Dim doc_evaluacion As New capadatos.fenvovel_datos.doc_evaluacion(p_int_idRegistro, fenvovel_web.web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = doc_evaluacion.f_str_getUid()
            ' Records that cannot be edited load the auxiliary text instead, so the subtype is
            ' shown as plain text.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_evaluacion")
            If Not m_bol_registroEditable Then doc_evaluacion.f_str_enlazarAuxiliares()
            txt_evaluacion.Text = doc_evaluacion.a_str_evaluacion
            txt_evaluacion_codigo.Text = doc_evaluacion.a_str_evaluacion_codigo
            If doc_evaluacion.a_bol_activa Then
                rbl_activa.SelectedValue = "1"
            Else
                rbl_activa.SelectedValue = "0"
            End If

            '   Referencias
            If m_bol_registroEditable Then
                bus_subTipodocumento.ValorSeleccionado = doc_evaluacion.a_int_id_subTipodocumento
                bus_subTipodocumento.a_str_texto = ""
            Else
                bus_subTipodocumento.a_str_texto = doc_evaluacion.a_str_subTipodocumento_aux
            End If

            ' The form opens in edit state 0 only for an editable record the user has rights to.
            ' Otherwise it stays in read-only state 2.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = 0
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = 0
                Else
                    a_enu_estadoFormulario = 2
                End If
            Else
                a_enu_estadoFormulario = 2
            End If

        End If
    End Sub

    ''' <summary>
    ''' Guarda los datos en el objeto y esté a su vez en la base de datos.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim doc_evaluacion As New capadatos.fenvovel_datos.doc_evaluacion(a_int_idRegistroSeleccionado, fenvovel_web.web.f_int_usuarioActual())
        Dim str_error As String = ""
        Dim doc_pregunta As capadatos.fenvovel_datos.doc_pregunta
        Dim dtt_preguntas As DataTable
        Dim dtt_opcionRespuesta As DataTable

        doc_evaluacion.a_str_evaluacion = txt_evaluacion.Text
        doc_evaluacion.a_str_evaluacion_codigo = txt_evaluacion_codigo.Text
        ' An empty selection leaves the value already loaded on the object. "1" and "0" convert to
        ' True and False.
        If rbl_activa.SelectedValue <> Nothing Then doc_evaluacion.a_bol_activa = rbl_activa.SelectedValue
        ' A value of -1 means nothing is selected in the search control, the same convention used
        ' in f_str_obtenerFiltro.
        If bus_subTipodocumento.ValorSeleccionado <> -1 Then doc_evaluacion.a_int_id_subTipodocumento = bus_subTipodocumento.ValorSeleccionado

        '   Guardamos y actualizamos el ID
        If a_int_idRegistroSeleccionado = 0 Then
            str_error = doc_evaluacion.f_strInsertar(fenvovel_web.web.f_str_licencia(True), fenvovel_web.web.f_str_empresaActual())
            If str_error = "" AndAlso a_enu_estadoFormulario = 3 Then
                ' The source evaluation's id is kept here because the questions and their answer
                ' options are read from the record being duplicated, not from the new one.
                Dim int_id_evaluacion As Integer = a_int_idRegistroDuplicar
                ' This must run after f_strInsertar, because it needs the id the insert assigned
                ' to doc_evaluacion.a_int_id as the target of the copied links.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_evaluacion", a_int_idRegistroDuplicar, doc_evaluacion.a_int_id, fenvovel_web.web.f_int_usuarioActual, fenvovel_web.web.f_str_empresaActual("doc_evaluacion"), fenvovel_web.web.f_str_licencia(True))
                ' Sorting by id makes the copies go in following the source order.
                dtt_preguntas = capadatos.fenvovel_datos.doc_pregunta.f_dttdoc_preguntas("id_evaluacion= " & int_id_evaluacion, "", "id", fenvovel_web.web.f_str_empresaActual("doc_pregunta"))
                For Each row As DataRow In dtt_preguntas.Rows
                    doc_pregunta = New capadatos.fenvovel_datos.doc_pregunta(row("id"), fenvovel_web.web.f_int_usuarioActual)
                    ' The answer options are read before the id is reset, so they are keyed by the
                    ' original question's id.
                    dtt_opcionRespuesta = capadatos.fenvovel_datos.doc_opcionRespuesta.f_dttdoc_opcionRespuestas("id_pregunta=" & row("id"), "", "id", fenvovel_web.web.f_str_empresaActual("doc_documento_opcionRespuesta"))
                    ' Id 0 marks a new record, as it does for a_int_idRegistroSeleccionado above.
                    ' The insert then creates a copy tied to the new evaluation instead of
                    ' touching the source question.
                    doc_pregunta.a_int_id = 0
                    doc_pregunta.a_int_id_evaluacion = doc_evaluacion.a_int_id
                    str_error = doc_pregunta.f_strInsertar(fenvovel_web.web.f_str_licencia(True), fenvovel_web.web.f_str_empresaActual)
                    ' Options are copied only when the question insert succeeded, since they need
                    ' its new id in doc_pregunta.a_int_id.
                    If str_error = "" Then
                        For Each fila As DataRow In dtt_opcionRespuesta.Rows
                            ' Each option is loaded from its source row, given id 0, and pointed
                            ' at the newly inserted question.
                            str_error = (New capadatos.fenvovel_datos.doc_opcionRespuesta(fila("id"), fenvovel_web.web.f_int_usuarioActual) With {.a_int_id = 0, .a_int_id_pregunta = doc_pregunta.a_int_id}).f_strInsertar(fenvovel_web.web.f_str_licencia(True), fenvovel_web.web.f_str_empresaActual)
                        Next
                    End If

                Next
            End If

        Else
            str_error = doc_evaluacion.f_strActualizar
        End If

        '   Verificamos que se haya guardado
        If str_error <> "" Then
            ' Throwing here also stops imbGuardar_Click, so the grid and the bar panel are not
            ' refreshed after a failed save.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        Else
            ' The id changes only after an insert. The form then treats the new record as the
            ' selected one and restyles itself for editing it.
            If a_int_idRegistroSeleccionado <> doc_evaluacion.a_int_id Then
                a_int_idRegistroSeleccionado = doc_evaluacion.a_int_id
                '   Actualizamos el estado del formulario
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Obtener filtro a partir de los valores insertados en la barra de búsqueda.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting with "1=1" lets every condition be appended with " and". With no fields filled
        ' in, the filter matches all rows. Example: the name O'Neil gives "1=1 and [evaluacion]
        ' like '%O''Neil%'".
        Dim str_filtro As String = "1=1"
        If txt_evaluacion.Text <> "" Then
            str_filtro = str_filtro & " and [evaluacion] like '%" & txt_evaluacion.Text.Replace("'", "''") & "%'"
        End If

        If txt_evaluacion_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [evaluacion_codigo] like '%" & txt_evaluacion_codigo.Text.Replace("'", "''") & "%'"
        End If

        If rbl_activa.SelectedValue <> "" Then
            ' The value comes from the radio list ("1" or "0"), so it is appended without quotes.
            str_filtro = str_filtro & " and [activa] = " & rbl_activa.SelectedValue
        End If

        If bus_subTipodocumento.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_subTipodocumento] =" & bus_subTipodocumento.ValorSeleccionado
        End If
        Return str_filtro
    End Function

#End Region

#Region "Métodos del formulario"

    ''' <summary>
    ''' Establece los textos de ayuda de los campos del formulario
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_evaluacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_evaluacion_evaluacion & "')"
        txt_evaluacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_evaluacion_evaluacion & "')"
        txt_evaluacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_evaluacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_evaluacion_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_evaluacion_evaluacion_codigo & "')"
        txt_evaluacion_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_evaluacion_evaluacion_codigo & "')"
        txt_evaluacion_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_evaluacion_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_activa.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_evaluacion_activa & "')"
        rbl_activa.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_evaluacion_activa & "')"
        ' While the pointer is over the list, the document mousedown handler is removed so that
        ' clicking an option does not close the bubble. Mouseout restores it.
        rbl_activa.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_activa.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        bus_subTipodocumento.textoBocadillo = Resources.res_campoAyuda.doc_evaluacion_id_subtipodocumento
    End Sub

    ''' <summary>
    ''' Quita los textos de ayuda de los campos del formulario
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared. The onblur and onkeypress handlers
        ' that hide it stay in place.
        txt_evaluacion.Attributes("onclick") = ""
        txt_evaluacion.Attributes("onfocus") = ""

        txt_evaluacion_codigo.Attributes("onclick") = ""
        txt_evaluacion_codigo.Attributes("onfocus") = ""


        rbl_activa.Attributes("onclick") = ""
        rbl_activa.Attributes("onfocus") = ""

        bus_subTipodocumento.textoBocadillo = ""
    End Sub


    ''' <summary>
    ''' Muestra los controles de búsqueda del formulario
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Oculta los controles de búsqueda del formulario
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Establece las propiedades de los controles del formulario para edición
    ''' </summary>
    Private Sub s_controlesEdicion()

        ' Tying the required check to group "form" lets the save validation include the subtype
        ' selector.
        bus_subTipodocumento.a_str_grupoValidacion = "form"
        bus_subTipodocumento.a_bln_obligatorio = True
        bus_subTipodocumento.s_enlazar()

    End Sub

    ''' <summary>
    ''' Quita las propiedaddes de edición que se establecieron mediante el método s_controlesEdicion()
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        ' The requirement is dropped so that searching or viewing does not demand a subtype.
        bus_subTipodocumento.a_bln_obligatorio = False
    End Sub

#End Region
End Class
End Namespace
