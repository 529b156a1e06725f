' Drives a form for creating, viewing and searching option-attribute records, each tied to an
' attribute chosen in the bus_atributo search control. On first load it sets the labels and may
' preselect the attribute or load a record from the query string. s_enlazar fills the fields and
' picks the edit (INSERTAR) or read-only (CARGAR) state, and s_cambiarEstadoControles restyles the
' inputs for the current state. The save button either stores the record and closes the popup
' window, or in BUSCAR state builds a filter string from the fields and passes it to
' OnActualizaGrilla. A checkbox switches client-side help bubbles on the inputs on and off.
Option Explicit On
Option Strict On

'Librerias Propias
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web
Imports website.samm_controles
Imports capadatos.samm_datos

Namespace samm_componentes
Partial Class controles_seg_equ_opcionAtributo_N
    Inherits formularioASCX

#Region "Constantes"
#End Region

#Region "Variables de Instancia"
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable. When False, the record's auxiliary
    ''' display values are loaded and the form is forced into the CARGAR state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "Métodos del Ciclo de Vida de la Página"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, so postbacks keep what the user typed instead of having
        ' it replaced by query-string values.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
#End Region

#Region "Manejadores de Eventos"
    ' Boton de Acción para las busquedas y guardar
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' s_guardarFormulario throws when saving fails, so the grid is only notified after a
        ' successful save.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            ' In BUSCAR the filter travels as the CommandArgument. In any other state the button
            ' does nothing.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
        End If
    End Sub

    ' Muestra los tooltip que ayudan a esplicar cada campo del formulario
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Métodos Públicos"
    Public Sub s_inicializarControles()
        lbl_opcionAtributo.Text = Resources.res_metadata.equ_opcionatributo_opcionatributo
        lbl_opcionAtributo_codigo.Text = Resources.res_metadata.equ_opcionatributo_opcionatributo_codigo
        lbl_id_atributo.Text = Resources.res_metadata.equ_opcionatributo_id_atributo
        lbl_orden.Text = Resources.res_metadata.equ_opcionatributo_orden

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        'Si viene de nuevo los recupera
        If Request.QueryString("atr") <> "" Then
            ' An "atr" parameter limits the search control to that single attribute, preselects it
            ' and makes it required. CInt throws if the value is not numeric.
            bus_atributo.a_str_filtros = "id=" + Request.QueryString("atr")
            bus_atributo.ValorSeleccionado = CInt(Request.QueryString("atr"))
            bus_atributo.a_bln_obligatorio = True
        End If

        'Si la pagina recibe enlace para cargar un registro especifico lo busca y carga
        If Request.QueryString("id") <> "" Then
            ' s_enlazar ignores ids that are zero or negative.
            s_enlazar(CInt(Request.QueryString("id")))
        End If
    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first, then each state applies its own styling. The "_blo" classes
        ' mark read-only inputs, "_bus" mark search inputs, and plain classes mark editable ones.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.CARGAR Then
            Call s_ocultarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            txt_opcionAtributo.CssClass = "txt_formulario_blo"
            txt_opcionAtributo_codigo.CssClass = "txt_formulario_blo"
            bus_atributo.CssClass = "_blo"
            txt_orden.CssClass = "txt_entero_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            ' Entering search mode clears the fields so values from a loaded record are not turned
            ' into filter criteria.
            Call s_limpiarControles()
            Call s_mostrarControlesBusqueda()
            Call s_quitarPropiedadesEdicion()
            txt_opcionAtributo.CssClass = "txt_formulario_bus"
            txt_opcionAtributo_codigo.CssClass = "txt_formulario_bus"
            bus_atributo.CssClass = "_bus"
            txt_orden.CssClass = "txt_entero_bus"
        End If

        ' INSERTAR is used both for new records and for editing existing ones. s_controlesEdicion
        ' makes the attribute required.
        If a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR Then
            Call s_ocultarControlesBusqueda()
            Call s_controlesEdicion()
            txt_opcionAtributo.CssClass = "txt_formulario"
            txt_opcionAtributo_codigo.CssClass = "txt_formulario"
            bus_atributo.CssClass = ""
            txt_orden.CssClass = "txt_entero"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_opcionAtributo.Text = ""
        txt_opcionAtributo_codigo.Text = ""
        bus_atributo.s_limpiar()
        txt_orden.Text = ""

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus is sent to the first text box by its client-side id.
        SetFocus(txt_opcionAtributo.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below leave the form and its state unchanged.
        If p_int_idRegistro > 0 Then

            Dim l_equ_opcionAtributo As New equ_opcionAtributo(p_int_idRegistro, web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_equ_opcionAtributo.f_str_getUid()
            ' Whether the record may be edited is decided from its uid and the table name.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "equ_opcionAtributo")

            'Cargar Campos
            If Not m_bol_registroEditable Then
                ' Auxiliary values are loaded only for read-only records. In that case the search
                ' control shows the descriptive text a_str_atributo_aux instead of a selected
                ' value.
                Call l_equ_opcionAtributo.f_str_enlazarAuxiliares()
            End If
            txt_opcionAtributo.Text = l_equ_opcionAtributo.a_str_opcionAtributo
            txt_opcionAtributo_codigo.Text = l_equ_opcionAtributo.a_str_opcionAtributo_codigo
            If m_bol_registroEditable Then
                bus_atributo.ValorSeleccionado = l_equ_opcionAtributo.a_int_id_atributo
                bus_atributo.a_str_texto = ""
            Else
                bus_atributo.a_str_texto = l_equ_opcionAtributo.a_str_atributo_aux
            End If
            txt_orden.Text = CStr(l_equ_opcionAtributo.a_int_orden)


            'Validaciones de Privilegios
            If m_bol_registroEditable Then
                ' An editable record opens for editing only when the user holds the matching
                ' create or edit privilege. Otherwise it falls back to read-only.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.CARGAR
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.CARGAR
            End If
        End If
    End Sub

    Public Overloads Sub s_guardarFormulario()
        ' An id of 0 yields an empty object to insert. A positive id loads the stored record,
        ' which is then overwritten with the form values and updated.
        Dim l_equ_opcionAtributo As New equ_opcionAtributo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Dim l_str_resultado As String = ""

        ' Asignar Valores
        l_equ_opcionAtributo.a_str_opcionAtributo = txt_opcionAtributo.Text
        l_equ_opcionAtributo.a_str_opcionAtributo_codigo = txt_opcionAtributo_codigo.Text
        ' A value of -1 means no attribute is selected. In that case the object keeps whatever id
        ' it was loaded with.
        If bus_atributo.ValorSeleccionado <> -1 Then
            l_equ_opcionAtributo.a_int_id_atributo = bus_atributo.ValorSeleccionado
        End If
        If txt_orden.Text <> "" Then
            ' CType throws on non-numeric text, unlike the TryParse used when filtering.
            l_equ_opcionAtributo.a_int_orden = CType(txt_orden.Text, Integer)
        End If

        ' Insertar / Actualizar
        If Me.a_int_idRegistroSeleccionado = 0 Then
            ' An empty result means success. Any other text is appended to the generic save-error
            ' message and raised as an exception.
            l_str_resultado = l_equ_opcionAtributo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
        Else
            l_str_resultado = l_equ_opcionAtributo.f_strActualizar(Nothing)
        End If

        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        End If

        ' After an insert, a_int_id holds the new key. It is stored so the script below and later
        ' saves can use it.
        Me.a_int_idRegistroSeleccionado = l_equ_opcionAtributo.a_int_id

        ' When "nx" is present, the popup passes the new id and a callback name to its opener
        ' before closing. For example, id 15 with nx "atr" produces
        ' capturarNuevoID('15','s_busquedaAvanzada_atr()').
        If (Request.QueryString("nx") <> "") Then
            CType(Me.Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
        Else
            CType(Me.Page.Master, MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' Restyles the controls for whatever state the form is in after saving.
        s_cambiarEstadoControles()

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As New System.Text.StringBuilder
        Dim l_int_ordenDesde As Integer
        Dim l_int_ordenHasta As Integer

        ' Starting with "1=1" lets every condition be appended with " and ". With no fields filled
        ' in, the filter matches all rows.
        l_str_filtro.Append("1=1")

        If txt_opcionAtributo.Text <> "" Then
            ' Single quotes are doubled for the SQL literal. For example, O'Neil becomes like
            ' '%O''Neil%'.
            l_str_filtro.Append(" and [opcionAtributo] like '%" & txt_opcionAtributo.Text.Replace("'", "''") & "%'")
        End If

        If txt_opcionAtributo_codigo.Text <> "" Then
            l_str_filtro.Append(" and [opcionAtributo_codigo] like '%" & txt_opcionAtributo_codigo.Text.Replace("'", "''") & "%'")
        End If

        If bus_atributo.ValorSeleccionado <> -1 Then
            ' The -1 value meaning "nothing selected" adds no attribute condition.
            l_str_filtro.Append(" and [id_atributo] =" & bus_atributo.ValorSeleccionado)
        End If

        ' txt_orden is the lower bound and txt_orden_bus the upper bound. Text that does not parse
        ' is silently dropped. For example, 2 and 5 give " and [orden] >= 2 and [orden] <= 5".
        If txt_orden.Text <> "" AndAlso Integer.TryParse(txt_orden.Text, l_int_ordenDesde) Then
            l_str_filtro.Append(" and [orden] >= " & l_int_ordenDesde)
        End If

        If txt_orden_bus.Text <> "" AndAlso Integer.TryParse(txt_orden_bus.Text, l_int_ordenHasta) Then
            l_str_filtro.Append(" and [orden] <= " & l_int_ordenHasta)
        End If

        Return l_str_filtro.ToString
    End Function
#End Region

#Region "Métodos Privados"
    ' Funcion para establecer los ToolTips en la pagina
    Private Sub establecerToolTipAyuda()
        ' Click and focus show the bubble with the field's help text. Blur and keypress hide the
        ' tbl_bocadillo element.
        txt_opcionAtributo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo & "')"
        txt_opcionAtributo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo & "')"
        txt_opcionAtributo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionAtributo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_opcionAtributo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo_codigo & "')"
        txt_opcionAtributo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_opcionatributo_codigo & "')"
        txt_opcionAtributo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_opcionAtributo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The search control shows its own bubble from this property rather than from attributes.
        bus_atributo.textoBocadillo = Resources.res_campoAyuda.equ_opcionatributo_id_atributo

        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_orden & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_opcionatributo_orden & "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub
    ' Funcion para quitar los ToolTips en la pagina
    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are cleared. The blur and keypress handlers stay, and
        ' they only hide the bubble.
        txt_opcionAtributo.Attributes("onclick") = ""
        txt_opcionAtributo.Attributes("onfocus") = ""

        txt_opcionAtributo_codigo.Attributes("onclick") = ""
        txt_opcionAtributo_codigo.Attributes("onfocus") = ""

        bus_atributo.textoBocadillo = ""

        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
        ' The range labels and the upper-bound box appear only in search mode, where txt_orden
        ' acts as the lower bound.
        lbl_orden_busDesde.Text = Resources.res_controles.desde
        lbl_orden_busA.Text = Resources.res_controles.a

        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True

        txt_orden_bus.Visible = True
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False

        txt_orden_bus.Visible = False
    End Sub

    Private Sub s_controlesEdicion()
        ' Groups the attribute's required check with the form's other validators under "form".
        bus_atributo.a_str_grupoValidacion = "form"
        bus_atributo.a_bln_obligatorio = True
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        ' In CARGAR and BUSCAR states the attribute is optional, so a search can leave it empty.
        bus_atributo.a_bln_obligatorio = False
    End Sub
#End Region
End Class
End Namespace
