' A user control that edits, shows and searches rep_indicador records through text boxes for
' indicador, code, title, description and header, eight section controls, and the report picker
' bus_reporte. The inherited form state a_enu_estadoFormulario drives the flow: s_enlazar loads a
' record and picks the state, s_cambiarEstadoControles restyles the fields for that state, and
' imbGuardar_Click either saves through s_guardarFormulario or builds a WHERE fragment through
' f_str_obtenerFiltro. Both results reach the host through OnActualizaGrilla. State shared between
' calls is a_int_idRegistroSeleccionado (0 means a new record), a_str_uid and
' m_bol_registroEditable.
Namespace samm_componentes
Partial Class controles_seg_rep_indicador
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar from samm_logica.Aplicacion.f_bol_registroEditable for the loaded uid.
    ''' It decides whether the picker gets the report id or only auxiliary display text, and whether
    ''' the form may leave Ver_Detalle_Registro. As a plain instance field it starts False on every
    ''' request until s_enlazar runs again.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Page Events"
    ''' <summary>
    ''' Captions only need setting on the first request; on postbacks the labels keep their text
    ''' through view state by default.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only new and duplicated records are saved from here, and in Buscar the click runs a
        ' search instead. Any other state falls through with no action in this handler.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo_Registro Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar_Registro Then
            'Es registro nuevo
            s_guardarFormulario()
            ' s_guardarFormulario throws on any save error, so the grid refresh and the bar update
            ' below run only after a successful save.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            ' The master page's upp_barra panel is refreshed explicitly because it lies outside
            ' this control; if FindControl finds nothing, Update throws.
            Dim upp_barra As System.Web.UI.UpdatePanel = CType(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel)
            upp_barra.Update()
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Nothing is saved in search mode; the WHERE fragment travels as the argument of the
            ' "ActualizaGrilla" command.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub
    ''' <summary>
    ''' Turns the client-side help popups on or off for every field at once.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Fills each caption from res_metadata and the validation summary header from res_mensajes;
    ''' Page_Load calls it once on the first request.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_indicador.Text = Resources.res_metadata.rep_indicador_indicador
        lbl_indicador_codigo.Text = Resources.res_metadata.rep_indicador_indicador_codigo
        lbl_id_reporte.Text = Resources.res_metadata.rep_indicador_id_reporte
        lbl_titulo.Text = Resources.res_metadata.rep_indicador_titulo
        lbl_descripcion.Text = Resources.res_metadata.rep_indicador_descripcion
        lbl_cabecera.Text = Resources.res_metadata.rep_indicador_cabecera
        lbl_seccion1.Text = Resources.res_metadata.rep_indicador_seccion1
        lbl_seccion2.Text = Resources.res_metadata.rep_indicador_seccion2
        lbl_seccion3.Text = Resources.res_metadata.rep_indicador_seccion3
        lbl_seccion4.Text = Resources.res_metadata.rep_indicador_seccion4
        lbl_seccion5.Text = Resources.res_metadata.rep_indicador_seccion5
        lbl_seccion6.Text = Resources.res_metadata.rep_indicador_seccion6
        lbl_seccion7.Text = Resources.res_metadata.rep_indicador_seccion7
        lbl_seccion8.Text = Resources.res_metadata.rep_indicador_seccion8
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub
    ''' <summary>
    ''' The base class does its common state work first, then at most one block below restyles the
    ''' fields: "_blo" classes for read-only detail, "_bus" for search, plain classes for new or
    ''' duplicate. No block matches Editar_Registro, so in that state the fields keep whatever
    ''' classes they already carry.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver_Detalle_Registro Then
            'Modo de visualizacion de informacion
            s_ocultarControlesBusqueda()
            txt_indicador.CssClass = "txt_formulario_blo"
            txt_indicador_codigo.CssClass = "txt_formulario_blo"
            bus_reporte.CssClass = "_blo"
            txt_titulo.CssClass = "txt_formulario_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            txt_cabecera.CssClass = "txt_formulario_blo"
            txt_seccion1.CssClass = "txt_formulario_blo"
            txt_seccion2.CssClass = "txt_formulario_blo"
            txt_seccion3.CssClass = "txt_formulario_blo"
            txt_seccion4.CssClass = "txt_formulario_blo"
            txt_seccion5.CssClass = "txt_formulario_blo"
            txt_seccion6.CssClass = "txt_formulario_blo"
            txt_seccion7.CssClass = "txt_formulario_blo"
            txt_seccion8.CssClass = "txt_formulario_blo"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Entering search clears the fields first, so values from a previously shown record do
            ' not become filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_indicador.CssClass = "txt_formulario_bus"
            txt_indicador_codigo.CssClass = "txt_formulario_bus"
            bus_reporte.CssClass = "_bus"
            txt_titulo.CssClass = "txt_formulario_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            txt_cabecera.CssClass = "txt_formulario_bus"
            txt_seccion1.CssClass = "txt_formulario_bus"
            txt_seccion2.CssClass = "txt_formulario_bus"
            txt_seccion3.CssClass = "txt_formulario_bus"
            txt_seccion4.CssClass = "txt_formulario_bus"
            txt_seccion5.CssClass = "txt_formulario_bus"
            txt_seccion6.CssClass = "txt_formulario_bus"
            txt_seccion7.CssClass = "txt_formulario_bus"
            txt_seccion8.CssClass = "txt_formulario_bus"
        End If
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo_Registro Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar_Registro Then
            'Es  registro nuevo
            s_ocultarControlesBusqueda()
            txt_indicador.CssClass = "txt_formulario"
            txt_indicador_codigo.CssClass = "txt_formulario"
            bus_reporte.CssClass = ""
            txt_titulo.CssClass = "txt_formulario"
            txt_descripcion.CssClass = "txt_formulario"
            txt_cabecera.CssClass = "txt_formulario"
            txt_seccion1.CssClass = "txt_formulario"
            txt_seccion2.CssClass = "txt_formulario"
            txt_seccion3.CssClass = "txt_formulario"
            txt_seccion4.CssClass = "txt_formulario"
            txt_seccion5.CssClass = "txt_formulario"
            txt_seccion6.CssClass = "txt_formulario"
            txt_seccion7.CssClass = "txt_formulario"
            txt_seccion8.CssClass = "txt_formulario"
        End If
    End Sub
    ''' <summary>
    ''' Plain text boxes are cleared through Text, the section controls through their Texto
    ''' property, and the picker through its own s_limpiar.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_indicador.Text = ""
        txt_indicador_codigo.Text = ""
        bus_reporte.s_limpiar()
        txt_titulo.Text = ""
        txt_descripcion.Text = ""
        txt_cabecera.Text = ""
        txt_seccion1.Texto = ""
        txt_seccion2.Texto = ""
        txt_seccion3.Texto = ""
        txt_seccion4.Texto = ""
        txt_seccion5.Texto = ""
        txt_seccion6.Texto = ""
        txt_seccion7.Texto = ""
        txt_seccion8.Texto = ""
    End Sub
    ''' <summary>
    ''' Base focus runs first, then SetFocus on the client id of txt_indicador puts the cursor in
    ''' the first field.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_indicador.ClientID)
    End Sub
    ''' <summary>
    ''' An id of 0 or below leaves the form untouched. Otherwise the record is read for the current
    ''' user, and its id and uid go into inherited state before editability is checked.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then

            Dim registro As New capadatos.samm_datos.rep_indicador(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = registro.f_str_getUid()
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "rep_indicador")
            ' Auxiliary values such as the report's display text are only loaded for non-editable
            ' records, because only then does the picker show text instead of a selectable id.
            If Not m_bol_registroEditable Then
                registro.f_str_enlazarAuxiliares()
            End If
            txt_indicador.Text = registro.a_str_indicador
            txt_indicador_codigo.Text = registro.a_str_indicador_codigo
            If m_bol_registroEditable Then
                ' An editable record gives the picker the id to select and blanks its text. A
                ' locked record shows a_str_reporte_aux as text only.
                bus_reporte.ValorSeleccionado = registro.a_int_id_reporte
                bus_reporte.a_str_texto = ""
            Else
                bus_reporte.a_str_texto = registro.a_str_reporte_aux
            End If
            txt_titulo.Text = registro.a_str_titulo
            txt_descripcion.Text = registro.a_str_descripcion
            txt_cabecera.Text = registro.a_str_cabecera
            txt_seccion1.Texto = registro.a_str_seccion1
            txt_seccion2.Texto = registro.a_str_seccion2
            txt_seccion3.Texto = registro.a_str_seccion3
            txt_seccion4.Texto = registro.a_str_seccion4
            txt_seccion5.Texto = registro.a_str_seccion5
            txt_seccion6.Texto = registro.a_str_seccion6
            txt_seccion7.Texto = registro.a_str_seccion7
            txt_seccion8.Texto = registro.a_str_seccion8
            ' Example: id 42, editable, a_bln_puedeEditar True gives Editar_Registro; the same
            ' record with a_bln_puedeEditar False, or any non-editable record, gives
            ' Ver_Detalle_Registro.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo_Registro
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editar_Registro
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver_Detalle_Registro
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Ver_Detalle_Registro
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the record from the selected id, with 0 meaning new, and copies every field from the
    ''' form back into it.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim registro As New capadatos.samm_datos.rep_indicador(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_mensaje As String = ""
        registro.a_str_indicador = txt_indicador.Text
        registro.a_str_indicador_codigo = txt_indicador_codigo.Text
        ' -1 means no report selected; the record then keeps the report id its constructor set.
        If bus_reporte.ValorSeleccionado <> -1 Then
            registro.a_int_id_reporte = bus_reporte.ValorSeleccionado
        End If
        registro.a_str_titulo = txt_titulo.Text
        registro.a_str_descripcion = txt_descripcion.Text
        registro.a_str_cabecera = txt_cabecera.Text
        registro.a_str_seccion1 = txt_seccion1.Texto
        registro.a_str_seccion2 = txt_seccion2.Texto
        registro.a_str_seccion3 = txt_seccion3.Texto
        registro.a_str_seccion4 = txt_seccion4.Texto
        registro.a_str_seccion5 = txt_seccion5.Texto
        registro.a_str_seccion6 = txt_seccion6.Texto
        registro.a_str_seccion7 = txt_seccion7.Texto
        registro.a_str_seccion8 = txt_seccion8.Texto
        ' An id of 0 inserts with the license and current company. When duplicating, a successful
        ' insert is followed by copying the intermediate-table rows of a_int_idRegistroDuplicar
        ' onto the new registro.a_int_id. Any other id updates the existing row.
        If a_int_idRegistroSeleccionado = 0 Then
            str_mensaje = registro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            If str_mensaje = "" AndAlso a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Duplicar_Registro Then
                str_mensaje = samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("rep_indicador",
                                                                           a_int_idRegistroDuplicar,
                                                                           registro.a_int_id,
                                                                           samm_web.web.f_int_usuarioActual,
                                                                           samm_web.web.f_str_empresaActual("rep_indicador"),
                                                                           samm_web.web.f_str_licencia(True))
            End If
        Else
            str_mensaje = registro.f_strActualizar(Nothing)
        End If
        ' Every data call returns an empty string on success, so any text is treated as an error.
        ' The thrown message is prefixed with errorGuardar and stops imbGuardar_Click before the
        ' grid refresh.
        If str_mensaje <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_mensaje)
        End If
        ' After an insert the record carries its new id, which is stored and followed by restyling
        ' for the current state. On an update the ids already match and nothing happens.
        If a_int_idRegistroSeleccionado <> registro.a_int_id Then
            a_int_idRegistroSeleccionado = registro.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub
    ''' <summary>
    ''' Starts from "1=1" so each filled field can simply append " and ..." and empty fields add
    ''' nothing. Example: indicador ab'c with report 7 selected gives "1=1 and [indicador] like
    ''' '%ab''c%' and [id_reporte] =7"; with every field empty the result is "1=1".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_where As String = "1=1"
        If txt_indicador.Text <> "" Then
            str_where += " and [indicador] like '%" & f_str_escaparSql(txt_indicador.Text) & "%'"
        End If
        If txt_indicador_codigo.Text <> "" Then
            str_where += " and [indicador_codigo] like '%" & f_str_escaparSql(txt_indicador_codigo.Text) & "%'"
        End If
        If bus_reporte.ValorSeleccionado <> -1 Then
            ' The report id is an integer from the picker, so it is appended without quotes or
            ' escaping.
            str_where += " and [id_reporte] =" & bus_reporte.ValorSeleccionado
        End If
        If txt_titulo.Text <> "" Then
            str_where += " and [titulo] like '%" & f_str_escaparSql(txt_titulo.Text) & "%'"
        End If
        If txt_descripcion.Text <> "" Then
            str_where += " and [descripcion] like '%" & f_str_escaparSql(txt_descripcion.Text) & "%'"
        End If
        If txt_cabecera.Text <> "" Then
            str_where += " and [cabecera] like '%" & f_str_escaparSql(txt_cabecera.Text) & "%'"
        End If
        If txt_seccion1.Texto <> "" Then
            str_where += " and [seccion1] like '%" & f_str_escaparSql(txt_seccion1.Texto) & "%'"
        End If
        If txt_seccion2.Texto <> "" Then
            str_where += " and [seccion2] like '%" & f_str_escaparSql(txt_seccion2.Texto) & "%'"
        End If
        If txt_seccion3.Texto <> "" Then
            str_where += " and [seccion3] like '%" & f_str_escaparSql(txt_seccion3.Texto) & "%'"
        End If
        If txt_seccion4.Texto <> "" Then
            str_where += " and [seccion4] like '%" & f_str_escaparSql(txt_seccion4.Texto) & "%'"
        End If
        If txt_seccion5.Texto <> "" Then
            str_where += " and [seccion5] like '%" & f_str_escaparSql(txt_seccion5.Texto) & "%'"
        End If
        If txt_seccion6.Texto <> "" Then
            str_where += " and [seccion6] like '%" & f_str_escaparSql(txt_seccion6.Texto) & "%'"
        End If
        If txt_seccion7.Texto <> "" Then
            str_where += " and [seccion7] like '%" & f_str_escaparSql(txt_seccion7.Texto) & "%'"
        End If
        If txt_seccion8.Texto <> "" Then
            str_where += " and [seccion8] like '%" & f_str_escaparSql(txt_seccion8.Texto) & "%'"
        End If

        Return str_where
    End Function
#Region "Funciones Locales"
    ''' <summary>
    ''' Doubles each single quote so the value stays inside the quoted SQL literal built by
    ''' f_str_obtenerFiltro; for example O'Neil becomes O''Neil.
    ''' </summary>
    Private Function f_str_escaparSql(ByVal p_str_valor As String) As String
        Return Replace(p_str_valor, "'", "''")
    End Function
    ''' <summary>
    ''' Plain text boxes get onclick and onfocus handlers that show the popup with their
    ''' res_campoAyuda text, and onblur and onkeypress handlers that hide tbl_bocadillo. The picker
    ''' and the section controls take the help text through their own properties.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_indicador.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador & "')"
        txt_indicador.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador & "')"
        txt_indicador.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_indicador.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_indicador_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador_codigo & "')"
        txt_indicador_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_indicador_codigo & "')"
        txt_indicador_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_indicador_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_reporte.textoBocadillo = Resources.res_campoAyuda.rep_indicador_id_reporte

        txt_titulo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_titulo & "')"
        txt_titulo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_titulo & "')"
        txt_titulo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_titulo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_descripcion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_descripcion & "')"
        txt_descripcion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_descripcion & "')"
        txt_descripcion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_descripcion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cabecera.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_cabecera & "')"
        txt_cabecera.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.rep_indicador_cabecera & "')"
        txt_cabecera.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_cabecera.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_seccion1.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion1
        txt_seccion2.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion2
        txt_seccion3.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion3
        txt_seccion4.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion4
        txt_seccion5.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion5
        txt_seccion6.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion6
        txt_seccion7.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion7
        txt_seccion8.TextoBocadillo = Resources.res_campoAyuda.rep_indicador_seccion8
    End Sub
    ''' <summary>
    ''' Clears the show handlers and the property texts; the onblur and onkeypress handlers stay
    ''' attached, and they only hide the popup.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_indicador.Attributes("onclick") = ""
        txt_indicador.Attributes("onfocus") = ""
        txt_indicador_codigo.Attributes("onclick") = ""
        txt_indicador_codigo.Attributes("onfocus") = ""
        bus_reporte.textoBocadillo = ""
        txt_titulo.Attributes("onclick") = ""
        txt_titulo.Attributes("onfocus") = ""
        txt_descripcion.Attributes("onclick") = ""
        txt_descripcion.Attributes("onfocus") = ""
        txt_cabecera.Attributes("onclick") = ""
        txt_cabecera.Attributes("onfocus") = ""

        txt_seccion1.TextoBocadillo = ""
        txt_seccion2.TextoBocadillo = ""
        txt_seccion3.TextoBocadillo = ""
        txt_seccion4.TextoBocadillo = ""
        txt_seccion5.TextoBocadillo = ""
        txt_seccion6.TextoBocadillo = ""
        txt_seccion7.TextoBocadillo = ""
        txt_seccion8.TextoBocadillo = ""
    End Sub
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub
#End Region

End Class
End Namespace
