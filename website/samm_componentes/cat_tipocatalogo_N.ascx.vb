Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_componentes
Partial Class controles_seg_cat_tipoCatalogo_N
    Inherits samm_web.formularioASCX
    ''' <summary>
    ''' Only s_enlazar sets this. As a plain field it is not kept across postbacks, so it is False
    ''' on every later request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean                                                                                       'Bandeja que almacena si el registro es editable

#Region "Propiedades"

#End Region
#Region "Metodos Page"

    ''' <summary>
    ''' Evento que se desencadena cuando se carga el formulario en la pagina
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles Me.Load

        ' Labels and the bound record load only on the first request. Postbacks keep the user's
        ' edits through view state.
        If Not IsPostBack Then

            s_inicializarControles()
            ' An empty id leaves the form blank. A non-numeric id makes CInt throw, and "0" or a
            ' negative id binds nothing.
            If Not Request.QueryString("id") = "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Evento que se desencadena cuando se hace click en el botón de guardar
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, _
                                   ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Only the NUEVO state saves. In EDICION the button does nothing.
        If Me.a_enu_estadoFormulario = COM_str_ESTADO_NUEVO Then
            ' A estado insertar
            Me.s_guardarFormulario()
            ' Refreshes the grid after a save. Not reached if the save throws.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = COM_str_ESTADO_BUSQUEDA Then
            ' B estado buscar
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If

    End Sub

    ''' <summary>
    ''' Evento que se desencadena cuando se activa o desactiva el check de activar ayuda de los campos
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub

#End Region

#Region "Metodos Generador"

    Public Sub s_inicializarControles()
        lbl_tipoCatalogo.Text = Resources.res_metadata.cat_tipocatalogo_tipocatalogo
        lbl_tipoCatalogo_codigo.Text = Resources.res_metadata.cat_tipocatalogo_tipocatalogo_codigo
        lbl_afectaInventario.Text = Resources.res_metadata.cat_tipocatalogo_afectainventario
        lbl_afectaProduccion.Text = Resources.res_metadata.cat_tipocatalogo_afectaproduccion
        'Mensaje del headertext
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Metodo que cambia el estado de los controles de un formulario segun el estado del mismo
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base runs first so the CSS classes set below override whatever it sets.
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = COM_str_ESTADO_EDICION Then
            ' Estado Editar
            s_ocultarControlesBusqueda()
            txt_tipoCatalogo.CssClass = "txt_formulario_blo"
            txt_tipoCatalogo_codigo.CssClass = "txt_formulario_blo"
            rbl_afectaInventario.CssClass = "rbl_blo"
            rbl_afectaProduccion.CssClass = "rbl_blo"

        End If

        ' Clears first so values from a loaded record do not become search filters.
        If Me.a_enu_estadoFormulario = COM_str_ESTADO_BUSQUEDA Then
            ' Estado Buscar
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_tipoCatalogo.CssClass = "txt_formulario_bus"
            txt_tipoCatalogo_codigo.CssClass = "txt_formulario_bus"
            rbl_afectaInventario.CssClass = "rbl_bus"
            rbl_afectaProduccion.CssClass = "rbl_bus"

        End If

        If Me.a_enu_estadoFormulario = COM_str_ESTADO_NUEVO Then
            ' Estado Insertar
            s_ocultarControlesBusqueda()
            txt_tipoCatalogo.CssClass = "txt_formulario"
            txt_tipoCatalogo_codigo.CssClass = "txt_formulario"
            rbl_afectaInventario.CssClass = "rbl"
            rbl_afectaProduccion.CssClass = "rbl"

        End If
    End Sub

    ''' <summary>
    ''' Metodo que limpia el contenido de los controles de un formulario
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_tipoCatalogo.Text = ""
        txt_tipoCatalogo_codigo.Text = ""
        ' Setting Nothing clears the selection, so the filter adds no condition for the list.
        rbl_afectaInventario.SelectedValue = Nothing
        rbl_afectaProduccion.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' Metodo para poner el foco en algun control del formulario
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_tipoCatalogo.ClientID)
    End Sub

    ''' <summary>
    ''' Carga la información de registro en los campos del formulario en la pagina
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            Dim oRegistro As New cat_tipoCatalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            ' Must be set before the permission check below and before saving, which updates
            ' instead of inserting when it is nonzero.
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = oRegistro.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_tipoCatalogo")
            ' Auxiliaries are loaded only for records that will be shown locked.
            If Not m_bol_registroEditable Then oRegistro.f_str_enlazarAuxiliares()
            txt_tipoCatalogo.Text = oRegistro.a_str_tipoCatalogo
            txt_tipoCatalogo_codigo.Text = oRegistro.a_str_tipoCatalogo_codigo
            If oRegistro.a_bol_afectaInventario Then
                rbl_afectaInventario.SelectedValue = "1"
            Else
                rbl_afectaInventario.SelectedValue = "0"
            End If
            If oRegistro.a_bol_afectaProduccion Then
                rbl_afectaProduccion.SelectedValue = "1"
            Else
                rbl_afectaProduccion.SelectedValue = "0"
            End If

            ' An editable record goes to NUEVO, the state the save button stores, if the user has
            ' the matching permission. Exit Sub skips the lock below. Anything else falls through
            ' to EDICION, whose "_blo" classes lock the fields.
            If m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then Me.a_enu_estadoFormulario = COM_str_ESTADO_NUEVO : Exit Sub
                If Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then Me.a_enu_estadoFormulario = COM_str_ESTADO_NUEVO : Exit Sub
            End If

            Me.a_enu_estadoFormulario = COM_str_ESTADO_EDICION
        End If

    End Sub

    ''' <summary>
    ''' Almacena la información del formulario en el registro 
    ''' </summary>
    ''' <remarks>El estado determina es estado del formulario para guardar la informacion</remarks>
    Public Sub s_guardarFormulario()

        Dim oRegistro As New cat_tipoCatalogo(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim str_error As String = ""
        oRegistro.a_str_tipoCatalogo = txt_tipoCatalogo.Text
        oRegistro.a_str_tipoCatalogo_codigo = txt_tipoCatalogo_codigo.Text
        ' With no selection the record keeps its own value. CBool turns "1" into True and "0" into
        ' False.
        If rbl_afectaInventario.SelectedValue <> Nothing Then
            oRegistro.a_bol_afectaInventario = CBool(rbl_afectaInventario.SelectedValue)
        End If
        If rbl_afectaProduccion.SelectedValue <> Nothing Then
            oRegistro.a_bol_afectaProduccion = CBool(rbl_afectaProduccion.SelectedValue)
        End If

        ' Id 0 inserts under the current licence and company. Any other id updates that record.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_error = oRegistro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            str_error = oRegistro.f_strActualizar(Nothing)
        End If

        If str_error <> "" Then
            ' Throwing here skips the id update, the window script and the state change.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        End If

        ' Must come before building the script, which passes this id back to the opener.
        Me.a_int_idRegistroSeleccionado = oRegistro.a_int_id

        Dim str_nx As String = Request.QueryString("nx")
        ' nx is placed inside quoted script. Allowing only letters, digits, "_" and "$" keeps it
        ' from closing the quote or adding statements. Null or empty gives a plain close.
        If f_bol_esIdentificadorScript(str_nx) Then
            ' For id 42 and nx "g1" this gives
            ' window.opener.capturarNuevoID('42','s_busquedaAvanzada_g1()');window.close().
            CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(Me.a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & str_nx & "()');window.close()", False)
        Else
            CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If
        Me.s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Devuelve el filtro con el q se buscara en la bd
    ''' </summary>
    ''' <returns>Filtro con el que se consultara los datos</returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets each condition start with " and". An empty form returns every row. Name ab'c
        ' gives 1=1 and [tipoCatalogo] like '%ab''c%'.
        Dim str_filtro As String = "1=1"

        If txt_tipoCatalogo.Text <> "" Then
            ' Doubling quotes keeps the typed text inside the SQL literal.
            str_filtro &= " and [tipoCatalogo] like '%" & txt_tipoCatalogo.Text.Replace("'", "''") & "%'"
        End If
        If txt_tipoCatalogo_codigo.Text <> "" Then
            str_filtro &= " and [tipoCatalogo_codigo] like '%" & txt_tipoCatalogo_codigo.Text.Replace("'", "''") & "%'"
        End If
        If rbl_afectaInventario.SelectedValue <> "" Then
            str_filtro &= " and [afectaInventario] = " & rbl_afectaInventario.SelectedValue
        End If
        If rbl_afectaProduccion.SelectedValue <> "" Then
            str_filtro &= " and [afectaProduccion] = " & rbl_afectaProduccion.SelectedValue
        End If
        Return str_filtro
    End Function

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Pone la informacion en la sección de ayudas de los campos
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        'Asigna los atributos de cada campo
        txt_tipoCatalogo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo & "')"
        ' The help text goes inside a single-quoted script string, so the resource text must not
        ' contain a single quote.
        txt_tipoCatalogo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo & "')"

        ' Hides the bubble when the field loses focus or the user types.
        txt_tipoCatalogo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoCatalogo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_tipoCatalogo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo_codigo & "')"
        txt_tipoCatalogo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_tipocatalogo_codigo & "')"

        txt_tipoCatalogo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoCatalogo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_afectaInventario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_afectainventario & "')"
        rbl_afectaInventario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_afectainventario & "')"
        ' Clicks inside the list would otherwise reach the document-level mousedown handler. That
        ' handler is cleared while the pointer is over the list and restored when it leaves.
        rbl_afectaInventario.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_afectaInventario.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_afectaProduccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_afectaproduccion & "')"
        rbl_afectaProduccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tipocatalogo_afectaproduccion & "')"
        rbl_afectaProduccion.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_afectaProduccion.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Quita la informacion en la sección de ayudas de los campos.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        'Quita los atributos de cada campo

        txt_tipoCatalogo.Attributes("onclick") = ""
        ' Only onclick and onfocus are cleared. The hide handlers and the mouse handlers stay
        ' after help is switched off.
        txt_tipoCatalogo.Attributes("onfocus") = ""

        txt_tipoCatalogo_codigo.Attributes("onclick") = ""
        txt_tipoCatalogo_codigo.Attributes("onfocus") = ""

        rbl_afectaInventario.Attributes("onclick") = ""
        rbl_afectaInventario.Attributes("onfocus") = ""

        rbl_afectaProduccion.Attributes("onclick") = ""
        rbl_afectaProduccion.Attributes("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Indica si el valor solo contiene caracteres validos para un nombre de funcion de script
    ''' </summary>
    Private Shared Function f_bol_esIdentificadorScript(ByVal p_str_valor As String) As Boolean
        If String.IsNullOrEmpty(p_str_valor) Then Return False
        For Each c As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Método para mostrar controles de busqueda avanzada
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Método para ocultar controles de busqueda avanzada
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region

End Class
End Namespace
