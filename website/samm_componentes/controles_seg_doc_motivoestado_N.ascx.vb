Option Strict On
Option Explicit On

Imports capadatos.samm_datos
Imports capadatos.samm_datos.doc_motivoestado
Imports samm_logica


Namespace samm_componentes
Partial Class controles_seg_doc_motivoestado_N
    Inherits samm_web.formularioASCX

#Region "Property"

#End Region

#Region "Atributos"

    ''' <summary>
    ''' Set only by s_enlazar, and False until a record is bound.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "Metodos web"

    ''' <summary>
    ''' Evento on click del botón guardar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only adding mode saves; search mode raises the filter instead, and navigation mode
        ' ignores the click.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando Then
            s_guardarFormulario()
            ' Raised only after a save that did not throw, so a failed save never triggers a grid
            ' refresh.
            Me.OnActualizaGrilla(New Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
        Else
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
                'Modo de busqueda
                Me.OnActualizaGrilla(New Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maneja el evento click del campo checkbox que muestra la ayuda de ayuda
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            ' The help handlers are set on the server, so they appear on the next render after the
            ' checkbox posts back.
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs only on first load. On postback the values come back from view state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub
#End Region

#Region "Metodos Generados"

    ''' <summary>
    ''' Inicializa los controles del formulario.
    ''' Se ejecuta cuando la pagina carga por primera vez
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_motivoestado.Text = Resources.res_metadata.doc_motivoestado_motivoestado
        lbl_motivoestado_codigo.Text = Resources.res_metadata.doc_motivoestado_motivoestado_codigo
        lbl_id_estadoTipoDocumento.Text = Resources.res_metadata.doc_motivoestado_id_estadotipodocumento
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        ' A tid restricts the status lookup to that document type. A non-numeric tid leaves the
        ' filter unset but still makes the lookup required.
        If Request.QueryString("tid") <> "" Then
            Dim l_int_tid As Integer
            If Integer.TryParse(Request.QueryString("tid"), l_int_tid) Then
                bus_estadoTipoDocumento.a_str_filtros = "id_tipodocumento=" & l_int_tid
            End If
            bus_estadoTipoDocumento.a_bln_obligatorio = True
        End If

        ' id must be an integer, because CInt throws on other text.
        If Request.QueryString("id") <> "" Then
            s_enlazar(CInt(Request.QueryString("id")))
        End If

    End Sub

    ''' <summary>
    ''' Cambia el estado (Visible, enable) de los controles del formulario.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.navegacion Then
            'Modo de visualizacion
            ' Aqui se organiza el estado de los controles de acuerdo con el estado del formulario
            'Ej. el estado Solo-lectura
            s_ocultarControlesBusqueda()
            ' The _blo, _bus and plain classes mark the read-only, search and adding states.
            txt_motivoestado.CssClass = "txt_formulario_blo"
            txt_motivoestado_codigo.CssClass = "txt_formulario_blo"
            bus_estadoTipoDocumento.CssClass = "_blo"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
            'Modo de busqueda
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_motivoestado.CssClass = "txt_formulario_bus"
            txt_motivoestado_codigo.CssClass = "txt_formulario_bus"
            bus_estadoTipoDocumento.CssClass = "_bus"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando Then
            'Modo de adicion
            s_ocultarControlesBusqueda()
            txt_motivoestado.CssClass = "txt_formulario"
            txt_motivoestado_codigo.CssClass = "txt_formulario"
            bus_estadoTipoDocumento.CssClass = ""

        End If
    End Sub

    ''' <summary>
    ''' Limpia los controles del formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_motivoestado.Text = ""
        txt_motivoestado_codigo.Text = ""
        bus_estadoTipoDocumento.s_limpiar()
    End Sub

#End Region

#Region "Metodos Programados"

    ''' <summary>
    ''' Establece el foco en el primer control de captura del formulario
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Called after the base focus so the reason field ends up focused.
        SetFocus(txt_motivoestado.ClientID)
    End Sub

    ''' <summary>
    ''' Enlaza un objeto de la capadatos.samm_datos.doc_motivoestado a los campos de la forma.
    ''' </summary>
    ''' <param name="p_int_idRegistro">Indica el identificador del registro que se va a enlazar</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim l_doc_motivoestado As capadatos.samm_datos.doc_motivoestado
        Dim l_doc_estadotipodocumento As capadatos.samm_datos.doc_estadoTipoDocumento

        ' An id of zero or less leaves the fields and the form state unchanged.
        If p_int_idRegistro > 0 Then
            l_doc_motivoestado = New capadatos.samm_datos.doc_motivoestado(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

            'Modifica la sesión y los controles de la navegación
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_doc_motivoestado.f_str_getUid()

            ' Editable records show the status through the lookup's selected value. Other records
            ' load auxiliary fields so the status can be shown as plain text.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_motivoestado")

            If m_bol_registroEditable = False Then
                l_doc_motivoestado.f_str_enlazarAuxiliares()
            End If

            'Copia los datos del objeto al formulario
            txt_motivoestado.Text = l_doc_motivoestado.a_str_motivoestado
            txt_motivoestado_codigo.Text = l_doc_motivoestado.a_str_motivoestado_codigo
            If m_bol_registroEditable = True Then
                bus_estadoTipoDocumento.ValorSeleccionado = l_doc_motivoestado.a_int_id_estadoTipoDocumento
                l_doc_estadotipodocumento = New capadatos.samm_datos.doc_estadoTipoDocumento(l_doc_motivoestado.a_int_id_estadoTipoDocumento, 0)
                ' Keeps the lookup limited to the statuses of the same document type as the linked
                ' status.
                bus_estadoTipoDocumento.a_str_filtros = "id_tipodocumento=" & l_doc_estadotipodocumento.a_int_id_tipoDocumento
                ' Text is cleared so the lookup shows the selected value rather than stale text.
                bus_estadoTipoDocumento.a_str_texto = ""
            Else
                bus_estadoTipoDocumento.a_str_texto = l_doc_motivoestado.a_str_estadoTipoDocumento_aux
            End If

            'Cambia el estado del formulario
            If m_bol_registroEditable = True Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando
                Else
                    ' A record that exists stays in adding mode only if the user may edit it.
                    ' Otherwise it opens read-only.
                    If a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando
                    Else
                        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.navegacion
                    End If
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.navegacion
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guarda un objeto de la capadatos.samm_datos.doc_motivoestado con los datos de la forma.
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' An id of zero builds a new record, which is inserted below. Any other id is updated.
        Dim l_doc_motivoestado As New capadatos.samm_datos.doc_motivoestado(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim l_str_resultado As String = ""

        'Copia los datos de la forma al objeto.
        l_doc_motivoestado.a_str_motivoestado = txt_motivoestado.Text
        l_doc_motivoestado.a_str_motivoestado_codigo = txt_motivoestado_codigo.Text
        ' -1 means nothing was selected, so the record keeps its existing status.
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            l_doc_motivoestado.a_int_id_estadoTipoDocumento = bus_estadoTipoDocumento.ValorSeleccionado
        End If

        If a_int_idRegistroSeleccionado = 0 Then
            'Inserta el registro en la base de datos.
            l_str_resultado = l_doc_motivoestado.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            'actualiza el registro.
            l_str_resultado = l_doc_motivoestado.f_strActualizar(Nothing)
        End If

        'Verifica el resultado de la actualización
        If l_str_resultado <> "" Then Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        ' Read only after the result check, so a failed save never replaces the selected id. After
        ' an insert this is the new id.
        a_int_idRegistroSeleccionado = l_doc_motivoestado.a_int_id

        ' nx names the caller's lookup. The opener receives the new id and the name of the
        ' function s_busquedaAvanzada_<nx> to run, and then this window closes.
        If Request.QueryString("nx") <> "" Then
            ' nx is JavaScript-encoded so quotes in it cannot end the string literal.
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' Runs after the close script has been queued, so the controls reflect the saved state
        ' until the window closes.
        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Obtener el filtro de acuerdo a los datos binding en los controles de la forma.
    ''' </summary>
    ''' <returns>Filtro expresión lógica SQL</returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition be appended with " and ". For example, a reason of O'Neil
        ' gives: 1=1 and [motivoestado] like '%O''Neil%'.
        Dim l_str_filtro As String = "1=1"

        'Proceso para la construccion del filtro

        If txt_motivoestado.Text <> "" Then
            ' Single quotes are doubled so the text stays inside the SQL literal.
            l_str_filtro = l_str_filtro & " and [motivoestado] like '%" & Replace(txt_motivoestado.Text, "'", "''") & "%'"
        End If


        If txt_motivoestado_codigo.Text <> "" Then
            l_str_filtro = l_str_filtro & " and [motivoestado_codigo] like '%" & Replace(txt_motivoestado_codigo.Text, "'", "''") & "%'"
        End If


        ' -1 means no status was chosen, so no condition is added.
        If bus_estadoTipoDocumento.ValorSeleccionado <> -1 Then
            l_str_filtro = l_str_filtro & " and [id_estadoTipoDocumento] =" & bus_estadoTipoDocumento.ValorSeleccionado
        End If

        Return l_str_filtro
    End Function
#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Establece los mensajes de ayuda en los diferentes controles del formulario, los cuales provienen de el archivo de recursos
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_motivoestado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_motivoestado_motivoestado & "')"
        txt_motivoestado.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_motivoestado_motivoestado & "')"
        txt_motivoestado.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoestado.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoestado_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_motivoestado_motivoestado_codigo & "')"
        txt_motivoestado_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_motivoestado_motivoestado_codigo & "')"
        txt_motivoestado_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_motivoestado_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_estadoTipoDocumento.textoBocadillo = Resources.res_campoAyuda.doc_motivoestado_id_estadotipodocumento
    End Sub

    ''' <summary>
    ''' Quita los mensajes de ayuda en los diferentes controles del formulario
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_motivoestado.Attributes("onclick") = ""
        txt_motivoestado.Attributes("onfocus") = ""
        txt_motivoestado_codigo.Attributes("onclick") = ""
        txt_motivoestado_codigo.Attributes("onfocus") = ""
        bus_estadoTipoDocumento.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Muestra los controles adicionales necesarios para el modo de búsqueda 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Oculta los controles adicionales para el formulario de búsqueda 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub s_ocultarControlesBusqueda()
    End Sub

#End Region

End Class
End Namespace
