' Lets a user create, edit, view or search one question record (doc_pregunta), in a mode held in
' the base class's a_enu_estadoFormulario. On the first request it fills captions from resources,
' can fix the evaluation selector from the "tid" query value, and loads the record named by "id"
' through s_enlazar, which also picks the mode. The save button either stores the record through
' s_guardarFormulario and closes the popup window, or, in search mode, builds a filter string and
' raises the grid refresh event. s_cambiarEstadoControles restyles the inputs and shows or hides
' the range boxes to match the mode.
#Region "Directivas"
Imports website.samm_web
Imports capadatos
Imports samm_logica
Imports System.Web.UI.WebControls
Imports System.Linq
#End Region

Namespace samm_componentes
Partial Class controles_seg_doc_pregunta_N
    Inherits formularioASCX

#Region "Atributos Privados"
        ''' <summary>
        ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable; it chooses between a selectable
        ''' evaluation and a read-only description, and whether the form may enter the editing mode.
        ''' It holds a value only in a request where s_enlazar ran.
        ''' </summary>
        Private m_bol_registroEditable As Boolean
#End Region

#Region "Métodos Generados por WebMatrix"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        ' Only on the first request; on postbacks the controls keep their posted values, and
        ' running the setup again would overwrite what the user typed.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    ''' <summary>
    ''' Which action runs depends on the mode. In consulta mode the button does nothing. If saving
    ''' throws, the "guardarRegistro" event is never raised.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Switches the client-side help bubbles on or off for every input.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub


#End Region

#Region "Metodos Generador"

    Public Sub s_inicializarControles()
        lbl_pregunta.Text = Resources.res_metadata.doc_pregunta_pregunta
        lbl_pregunta_codigo.Text = Resources.res_metadata.doc_pregunta_pregunta_codigo
        lbl_orden.Text = Resources.res_metadata.doc_pregunta_orden
        lbl_activa.Text = Resources.res_metadata.doc_pregunta_activa
        lbl_valor.Text = Resources.res_metadata.doc_pregunta_valor
        lbl_id_evaluacion.Text = Resources.res_metadata.doc_pregunta_id_evaluacion

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' A "tid" value limits the selector to that one evaluation, preselects it and makes it
        ' required; CInt throws if the value is not numeric.
        If Request.QueryString("tid") <> "" Then
            bus_evaluacion.a_str_filtros = "id=" & CInt(Request.QueryString("tid"))
            bus_evaluacion.ValorSeleccionado = CInt(Request.QueryString("tid"))
            bus_evaluacion.a_bln_obligatorio = True
        End If


        ' s_enlazar ignores ids of zero or less, so the form keeps its current mode.
        If Request.QueryString("id") <> "" Then
            s_enlazar(CInt(Request.QueryString("id")))
        End If
    End Sub

    ''' <summary>
    ''' The base class runs first, then the styling for the current mode. Search mode clears the
    ''' fields first so that a new filter does not start from the loaded record's values.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            Me.s_ocultarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            txt_pregunta.CssClass = "txt_formulario_blo"
            txt_pregunta_codigo.CssClass = "txt_formulario_blo"
            txt_orden.CssClass = "txt_entero_blo"
            rbl_activa.CssClass = "rbl_blo"
            txt_valor.CssClass = "txt_entero_blo"
            bus_evaluacion.CssClass = "_blo"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            txt_pregunta.CssClass = "txt_formulario_bus"
            txt_pregunta_codigo.CssClass = "txt_formulario_bus"
            txt_orden.CssClass = "txt_entero_bus"
            rbl_activa.CssClass = "rbl_bus"
            txt_valor.CssClass = "txt_entero_bus"
            bus_evaluacion.CssClass = "_bus"

        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            Me.s_ocultarControlesBusqueda()
            Me.s_controlesEdicion()
            txt_pregunta.CssClass = "txt_formulario"
            txt_pregunta_codigo.CssClass = "txt_formulario"
            txt_orden.CssClass = "txt_entero"
            rbl_activa.CssClass = "rbl"
            txt_valor.CssClass = "txt_entero"
            bus_evaluacion.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' Setting SelectedValue to Nothing leaves the radio list with no selection, so the "activa"
    ''' filter and save steps skip it.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_pregunta.Text = ""
        txt_pregunta_codigo.Text = ""
        txt_orden.Text = ""
        rbl_activa.SelectedValue = Nothing
        txt_valor.Text = ""
        bus_evaluacion.s_limpiar()
    End Sub


    ''' <summary>
    ''' Puts the cursor in the first field on the client.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_pregunta.ClientID)
    End Sub

    ''' <summary>
    ''' Loads the record by id, fills the inputs and then sets the mode. The "nuevo" mode is used
    ''' for both creating and editing.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        Dim m_obj_registro As capadatos.samm_datos.doc_pregunta

        If p_int_idRegistro > 0 Then
            m_obj_registro = New capadatos.samm_datos.doc_pregunta(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = m_obj_registro.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "doc_pregunta")

            ' Auxiliary values such as the evaluation description are loaded only for read-only
            ' records, because only those show the evaluation as text.
            If m_bol_registroEditable = False Then
                m_obj_registro.f_str_enlazarAuxiliares()
            End If

            txt_pregunta.Text = m_obj_registro.a_str_pregunta
            txt_pregunta_codigo.Text = m_obj_registro.a_str_pregunta_codigo
            txt_orden.Text = CStr(m_obj_registro.a_int_orden)
            ' True maps to the "1" item and False to the "0" item; s_guardarFormulario converts
            ' them back with CBool.
            If m_obj_registro.a_bol_activa = True Then rbl_activa.SelectedValue = "1" Else rbl_activa.SelectedValue = "0"
            txt_valor.Text = CStr(m_obj_registro.a_int_valor)
            If m_bol_registroEditable = True Then
                bus_evaluacion.ValorSeleccionado = m_obj_registro.a_int_id_evaluacion
                bus_evaluacion.a_str_texto = ""
            Else
                bus_evaluacion.a_str_texto = m_obj_registro.a_str_evaluacion_aux
            End If


            ' An editable record goes into the editing mode only if the user holds the matching
            ' create or edit permission. Otherwise the form shows it read-only.
            If m_bol_registroEditable = True Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear = True Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar = True Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If


        End If
    End Sub

    ''' <summary>
    ''' Builds the record from the inputs, inserts or updates it, and sends script that closes the
    ''' popup window. On failure it throws, and nothing after the save step runs.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim m_obj_registro As capadatos.samm_datos.doc_pregunta
        Dim m_str_resultado As String = ""

        ' With id 0 the object starts empty; otherwise it is built for the existing record.
        m_obj_registro = New capadatos.samm_datos.doc_pregunta(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

        m_obj_registro.a_str_pregunta = txt_pregunta.Text
        m_obj_registro.a_str_pregunta_codigo = txt_pregunta_codigo.Text
        ' Empty numeric fields leave the object's value as it was; non-numeric text makes CInt
        ' throw.
        If txt_orden.Text <> "" Then m_obj_registro.a_int_orden = CInt(txt_orden.Text)
        If rbl_activa.SelectedValue <> Nothing Then m_obj_registro.a_bol_activa = CBool(rbl_activa.SelectedValue)
        If txt_valor.Text <> "" Then m_obj_registro.a_int_valor = CInt(txt_valor.Text)
        ' -1 means no evaluation is selected, so the object's value is left unchanged.
        If bus_evaluacion.ValorSeleccionado <> -1 Then m_obj_registro.a_int_id_evaluacion = bus_evaluacion.ValorSeleccionado


        ' Id 0 means a new record, which is inserted with the current licence and company; any
        ' other id is updated.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            m_str_resultado = m_obj_registro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            m_str_resultado = m_obj_registro.f_strActualizar(Nothing)
        End If

        ' A non-empty result is an error message. It is added to the resource prefix and thrown.
        If m_str_resultado <> "" Then Throw New Exception(Resources.res_mensajes.errorGuardar & m_str_resultado)

        ' After an insert, a_int_id holds the new key. For example, a new record saved with id 0
        ' becomes 42, so a later save on this control updates record 42.
        Me.a_int_idRegistroSeleccionado = m_obj_registro.a_int_id

        Dim l_str_nx As String = Request.QueryString("nx")
        ' "nx" becomes part of the script, so it is used only when it is made of letters, digits
        ' or underscores. For example, nx "preg1" and id 42 call
        ' window.opener.capturarNuevoID('42','s_busquedaAvanzada_preg1()') and then close. Any
        ' other nx only closes the window.
        If (l_str_nx <> "") AndAlso l_str_nx.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c) Then
            CType(Me.Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(Me.a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & l_str_nx & "()');window.close()", False)
        Else
            CType(Me.Page.Master, website.samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If


        ' Reapplies the mode styling after the save.
        Me.s_cambiarEstadoControles()

    End Sub

    ''' <summary>
    ''' Starts from "1=1" so that every condition can be added with " and". Quotes in text are
    ''' doubled. Numeric boxes that do not parse are skipped. For example, orden 2 to 5 with no
    ''' other input gives "1=1 and [orden] &gt;= 2 and [orden] &lt;= 5".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim m_str_filtro_base As String = "1=1"
        Dim l_lng_numero As Long
        If txt_pregunta.Text <> "" Then m_str_filtro_base += " and [pregunta] like '%" & txt_pregunta.Text.Replace("'", "''") & "%'"
        If txt_pregunta_codigo.Text <> "" Then m_str_filtro_base += " and [pregunta_codigo] like '%" & txt_pregunta_codigo.Text.Replace("'", "''") & "%'"
        If Long.TryParse(txt_orden.Text, l_lng_numero) Then m_str_filtro_base += " and [orden] >= " & l_lng_numero
        If Long.TryParse(txt_orden_bus.Text, l_lng_numero) Then m_str_filtro_base += " and [orden] <= " & l_lng_numero
        ' The radio list's own "1" or "0" value is appended as it is.
        If rbl_activa.SelectedValue <> "" Then m_str_filtro_base += " and [activa] = " & rbl_activa.SelectedValue
        If Long.TryParse(txt_valor.Text, l_lng_numero) Then m_str_filtro_base += " and [valor] >= " & l_lng_numero
        If Long.TryParse(txt_valor_bus.Text, l_lng_numero) Then m_str_filtro_base += " and [valor] <= " & l_lng_numero
        If bus_evaluacion.ValorSeleccionado <> -1 Then m_str_filtro_base += " and [id_evaluacion] =" & CStr(bus_evaluacion.ValorSeleccionado)


        Return m_str_filtro_base

    End Function

    ''' <summary>
    ''' Click or focus on an input shows its help text from res_campoAyuda; blur or a keypress hides
    ''' it. The radio list turns off the document's mousedown handler while the pointer is over it,
    ''' and puts ocultar_bocadillo back on leave, so clicks on the list do not close the bubble.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_pregunta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta & "')"
        txt_pregunta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta & "')"
        txt_pregunta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_pregunta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_pregunta_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta_codigo & "')"
        txt_pregunta_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_pregunta_codigo & "')"
        txt_pregunta_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_pregunta_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_orden.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_orden & "')"
        txt_orden.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_orden & "')"
        txt_orden.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_orden.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_activa.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_activa & "')"
        rbl_activa.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_activa & "')"
        rbl_activa.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_activa.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_valor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_valor & "')"
        txt_valor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_pregunta_valor & "')"
        txt_valor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valor.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        bus_evaluacion.textoBocadillo = Resources.res_campoAyuda.doc_pregunta_id_evaluacion


    End Sub
    ''' <summary>
    ''' Clears only the click and focus handlers. The hide handlers and the radio list's mouse
    ''' handlers stay in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_pregunta.Attributes("onclick") = ""
        txt_pregunta.Attributes("onfocus") = ""
        txt_pregunta_codigo.Attributes("onclick") = ""
        txt_pregunta_codigo.Attributes("onfocus") = ""
        txt_orden.Attributes("onclick") = ""
        txt_orden.Attributes("onfocus") = ""
        rbl_activa.Attributes("onclick") = ""
        rbl_activa.Attributes("onfocus") = ""
        txt_valor.Attributes("onclick") = ""
        txt_valor.Attributes("onfocus") = ""


        bus_evaluacion.textoBocadillo = ""

    End Sub

    ''' <summary>
    ''' Shows the "from/to" range inputs that f_str_obtenerFiltro reads as upper bounds for orden
    ''' and valor.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_orden_busDesde.Text = Resources.res_controles.desde
        lbl_orden_busA.Text = Resources.res_controles.a
        lbl_orden_busDesde.Visible = True
        lbl_orden_busA.Visible = True
        txt_orden_bus.Visible = True

        lbl_valor_busDesde.Text = Resources.res_controles.desde
        lbl_valor_busA.Text = Resources.res_controles.a
        lbl_valor_busDesde.Visible = True
        lbl_valor_busA.Visible = True
        txt_valor_bus.Visible = True

    End Sub

    Private Sub s_ocultarControlesBusqueda()
        lbl_orden_busDesde.Visible = False
        lbl_orden_busA.Visible = False
        txt_orden_bus.Visible = False

        lbl_valor_busDesde.Visible = False
        lbl_valor_busA.Visible = False
        txt_valor_bus.Visible = False

    End Sub
    ''' <summary>
    ''' In the editing mode the evaluation is required within the "form" validation group.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_evaluacion.a_str_grupoValidacion = "form"
        bus_evaluacion.a_bln_obligatorio = True

    End Sub

    ''' <summary>
    ''' In search and consulta modes the evaluation is optional, so an empty selector adds no
    ''' filter.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        bus_evaluacion.a_bln_obligatorio = False

    End Sub

#End Region

End Class
End Namespace
