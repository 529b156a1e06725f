Imports samm_logica
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_gui_campoTexto
    Inherits website.samm_web.formularioASCX

    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels and the lookup filter are set only on first load; postbacks keep them.
        If IsPostBack = False Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Evento click del botón guardar. Verifica cual es el estado del formulario y actúa en consecuencia (Búsqueda o edición)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Duplicate shares the save path with edit; only the insert branch treats it differently.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.edicion Or _
            Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(
                New CommandEventArgs("guardarRegistro", ""))
            ' The master page must contain an UpdatePanel named upp_barra, or this cast fails
            ' after the record is already saved.
            DirectCast(Page.Master.FindControl("upp_barra"), Web.UI.UpdatePanel).Update()
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' In search mode nothing is saved; the filter string goes to the grid as the command
            ' argument.
            Me.OnActualizaGrilla(
                  New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Evento de cambio de estado del checkBox chb_ayudaCampo. Habilita o deshabilita los ToolTip de ayuda
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

    ''' <summary>
    ''' inicia los controles del formulario con los ya prestablecidos
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_inicializarControles()

        lbl_campoTexto.Text = Resources.res_metadata.gui_campotexto_campotexto
        lbl_campoTexto_codigo.Text = Resources.res_metadata.gui_campotexto_campotexto_codigo
        lbl_id_funcionalidad.Text = Resources.res_metadata.gui_campotexto_id_funcionalidad
        lbl_esHTML.Text = Resources.res_metadata.gui_campotexto_eshtml

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' Limits the feature lookup to features of the text-field type.
        bus_funcionalidad.a_str_filtros = "id_tipofuncionalidad=" & enu_gui_tipoFuncionalidad.campoTexto
    End Sub

    ''' <summary>
    ''' iniciar_controles: habilita unos controles y deshabilita otros dependiendo del estado del formulario
    ''' (Ej. en estado búsqueda irán controles habilitados para introducir datos de búsqueda y
    '''      en estado edición o consulta controles para obtener datos a guardar o mostrar)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()

        ' The base state change runs first, then the per-mode controls and style classes are
        ' applied.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_campoTexto.CssClass = "txt_formulario_blo"
            txt_campoTexto_codigo.CssClass = "txt_formulario_blo"
            bus_funcionalidad.CssClass = "_blo"
            rbl_esHTML.CssClass = "rbl_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' Fields are cleared on entering search so values of the last shown record do not
            ' become search criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_campoTexto.CssClass = "txt_formulario_bus"
            txt_campoTexto_codigo.CssClass = "txt_formulario_bus"
            bus_funcionalidad.CssClass = "_bus"
            rbl_esHTML.CssClass = "rbl_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.edicion Or
           a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            s_ocultarControlesBusqueda()
            ' In edit mode the feature is mandatory and validated with the "form" group.
            s_controlesEdicion()

            txt_campoTexto.CssClass = "txt_formulario"
            txt_campoTexto_codigo.CssClass = "txt_formulario"
            bus_funcionalidad.CssClass = ""
            rbl_esHTML.CssClass = "rbl"
        End If

    End Sub

    ''' <summary>
    ''' limpiar_controles: limpia el contenido de los controles del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Overrides Sub s_limpiarControles()
        txt_campoTexto.Text = ""
        txt_campoTexto_codigo.Text = ""
        bus_funcionalidad.s_limpiar()
        ' Clearing the selection leaves SelectedValue empty, which the filter treats as no esHTML
        ' criterion.
        rbl_esHTML.SelectedValue = Nothing

    End Sub

    ''' <summary>
    ''' Establece el foco en el primer control del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_campoTexto.ClientID)
    End Sub

    ''' <summary>
    ''' s_enlazar: Carga los datos de un registro y los muestra en los controles del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or less load nothing and leave the form state as it was.
        If p_int_idRegistro <= 0 Then Exit Sub

        Dim l_obj_datos As New capadatos.samm_datos.gui_campoTexto(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
        a_int_idRegistroSeleccionado = p_int_idRegistro
        a_str_uid = l_obj_datos.f_str_getUid()
        'Comprobar si el registro es editable
        m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gui_campoTexto")
        ' Read-only records load the auxiliary descriptions so the feature can be shown by name
        ' instead of by id.
        If Not m_bol_registroEditable Then
            l_obj_datos.f_str_enlazarAuxiliares()
        End If

        txt_campoTexto.Text = l_obj_datos.a_str_campoTexto
        txt_campoTexto_codigo.Text = l_obj_datos.a_str_campoTexto_codigo

        ' Editable records get the selected id in the lookup; read-only ones only get the display
        ' text.
        If m_bol_registroEditable Then
            bus_funcionalidad.ValorSeleccionado = l_obj_datos.a_int_id_funcionalidad
            bus_funcionalidad.a_str_texto = ""
        Else
            bus_funcionalidad.a_str_texto = l_obj_datos.a_str_funcionalidad_aux
        End If

        If l_obj_datos.a_bol_esHTML = True Then
            rbl_esHTML.SelectedValue = "1"
        Else
            rbl_esHTML.SelectedValue = "0"
        End If

        ' Edit mode needs both an editable record and the matching permission; otherwise the form
        ' is view only.
        If m_bol_registroEditable Then
            If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                a_enu_estadoFormulario = enu_estadoFormulario.edicion
            ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                a_enu_estadoFormulario = enu_estadoFormulario.edicion
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If
        Else
            a_enu_estadoFormulario = enu_estadoFormulario.consulta
        End If
    End Sub

    ''' <summary>
    ''' Guarda los datos del formulario en un registro nuevo o existente de la tabla dbo.gui_campoTexto
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_guardarFormulario()
        Dim l_obj_datos As New capadatos.samm_datos.gui_campoTexto(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim l_str_resultado As String = ""
        l_obj_datos.a_str_campoTexto = txt_campoTexto.Text
        l_obj_datos.a_str_campoTexto_codigo = txt_campoTexto_codigo.Text
        ' When no feature is picked (-1), the value already held by the data object is kept.
        If Not bus_funcionalidad.ValorSeleccionado = -1 Then l_obj_datos.a_int_id_funcionalidad = bus_funcionalidad.ValorSeleccionado
        ' The list values are "1" and "0", which CBool turns into True and False.
        If Not rbl_esHTML.SelectedValue = Nothing Then l_obj_datos.a_bol_esHTML = CBool(rbl_esHTML.SelectedValue)

        ' An id of 0 means no record is loaded yet, so an insert is done; any other id is updated.
        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_obj_datos.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            'duplicar sus datos intermedios si viene de ahi
            If l_str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                ' Must run after the insert, because it needs the new id in a_int_id to copy the
                ' related rows of the record being duplicated.
                Aplicacion.f_str_duplicarRegistroEnIntermedias("gui_campoTexto", Me.a_int_idRegistroDuplicar, l_obj_datos.a_int_id, samm_web.web.f_int_usuarioActual(), samm_web.web.f_str_empresaActual("gui_campoTexto"), samm_web.web.f_str_licencia(True))
            End If
        Else
            l_str_resultado = l_obj_datos.f_strActualizar(Nothing)
        End If

        ' A non-empty result is the error text, so the save is reported as an exception and the
        ' state is left unchanged.
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        Else
            'Si el resultado del guardado ha sido correcto, se habilitan los controles y se cambia el estado del formulario
            If Not Me.a_int_idRegistroSeleccionado = l_obj_datos.a_int_id Then
                Me.a_int_idRegistroSeleccionado = l_obj_datos.a_int_id
                Me.s_cambiarEstadoControles()
            End If
        End If

    End Sub

    Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every criterion be appended as " and ..."; with every field
        ' empty the filter stays "1=1" and matches all rows.
        Dim l_str_filtro As String = "1=1"

        If txt_campoTexto.Text <> "" Then
            ' Quotes are doubled so the text stays inside the SQL literal, e.g. O'Neil gives
            ' "[campoTexto] like '%O''Neil%'".
            l_str_filtro &= " and [campoTexto] like '%" & txt_campoTexto.Text.Replace("'", "''") & "%'"
        End If

        If txt_campoTexto_codigo.Text <> "" Then
            l_str_filtro &= " and [campoTexto_codigo] like '%" & txt_campoTexto_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' -1 is the lookup's "nothing selected" value; the same check is used when saving.
        If Not bus_funcionalidad.ValorSeleccionado = -1 Then
            l_str_filtro &= " and [id_funcionalidad] =" & bus_funcionalidad.ValorSeleccionado
        End If

        ' An empty selection adds no esHTML condition; otherwise "1" or "0" is appended unquoted
        ' as a number.
        If Not rbl_esHTML.SelectedValue = "" Then
            l_str_filtro &= " and [esHTML] = " & rbl_esHTML.SelectedValue
        End If

        Return l_str_filtro
    End Function

    ''' <summary>
    ''' Establece los ToolTip de cada control
    ''' 
    ''' Para cada control busca un Named Resource Key que consiste en:
    ''' prefijo_descriptor_del_control + _ + Texto asociado a la etiqueta del control en cuestión (quitando espacios y tildes)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()

        ' The help text is placed inside a single-quoted script literal, so it cannot contain an
        ' unescaped apostrophe.
        txt_campoTexto.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_campotexto_campotexto & "')"
        txt_campoTexto.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_campotexto_campotexto & "')"
        txt_campoTexto.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_campoTexto.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_campoTexto_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_campotexto_campotexto_codigo & "')"
        txt_campoTexto_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_campotexto_campotexto_codigo & "')"
        txt_campoTexto_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_campoTexto_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_funcionalidad.textoBocadillo = Resources.res_campoAyuda.gui_campotexto_id_funcionalidad
        rbl_esHTML.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_campotexto_eshtml & "')"
        rbl_esHTML.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_campotexto_eshtml & "')"
        ' While the pointer is over the list, the document mouse-down handler is removed so
        ' clicking an option does not hide the bubble; it is restored on mouse out.
        rbl_esHTML.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_esHTML.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    Private Sub quitarToolTipAyuda()
        txt_campoTexto.Attributes.Item("onclick") = ""
        txt_campoTexto.Attributes.Item("onfocus") = ""
        txt_campoTexto_codigo.Attributes.Item("onclick") = ""
        txt_campoTexto_codigo.Attributes.Item("onfocus") = ""
        bus_funcionalidad.textoBocadillo = ""
        rbl_esHTML.Attributes.Item("onclick") = ""
        rbl_esHTML.Attributes.Item("onfocus") = ""

    End Sub

    ''' <summary>
    ''' s_mostrarControlesBusqueda: hace visibles los controles y les da el formato adecuado para la búsqueda
    ''' p.ej. los datepicker muestran 2 cajas de texto para rango fecha_d - fecha_h
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' s_ocultarControlesBusqueda: oculta los controles que muestran resultados de búsquedas
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' establece los controles necesarios para la edición de datos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_controlesEdicion()
        bus_funcionalidad.a_str_grupoValidacion = "form"
        bus_funcionalidad.a_bln_obligatorio = True
        bus_funcionalidad.s_enlazar()
    End Sub

    ''' <summary>
    ''' Quita las propiedades de control necesarias para la edición de datos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_quitarPropiedadesEdicion()
        ' The feature stops being mandatory so an empty lookup does not block search or viewing.
        bus_funcionalidad.a_bln_obligatorio = False

    End Sub

End Class
End Namespace
