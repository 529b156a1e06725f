' Code-behind for a user control that shows, edits and searches price list records: name, code,
' discount percentage, currency, a private flag and a purchase flag. Its behaviour depends on the
' inherited form state: vacio shows read-only styling, busquedaAvanzada clears the fields, shows a
' discount range and turns them into a filter string, and nuevo or duplicado allow editing and
' saving. s_enlazar loads a record into the controls and picks the state from the edit lock and
' the user's permissions. imbGuardar_Click then either saves through s_guardarFormulario or sends
' the filter to the container through OnActualizaGrilla.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.Resources

Namespace samm_componentes
''' <summary>
''' Formulario de listaPrecio
''' </summary>
''' <remarks>
''' Métodos: s_enlazar, s_guardarFormulario
''' </remarks>
Public Class controles_seg_cat_listaPrecio
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_listaPrecio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_listaPrecio As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_listaPrecio As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_listaPrecio_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_listaPrecio_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_esPrivado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esPrivado As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_esPrivado As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_moneda_listaprecio As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Currency lookup; its ValorSeleccionado holds the currency id, and 0 is treated as no
    ''' currency by s_limpiarControles and f_str_obtenerFiltro.
    ''' </summary>
    Protected WithEvents bus_moneda_listaprecio As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_porcentajeDescuento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_porcentajeDescuento_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_porcentajeDescuento_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_porcentajeDescuento As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Upper bound of the discount range; it is shown only in search mode, while
    ''' txt_porcentajeDescuento then acts as the lower bound.
    ''' </summary>
    Protected WithEvents txt_porcentajeDescuento_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_porcentajeDescuento As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_paraCompra As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_paraCompra As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_paraCompra As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' Set by s_enlazar from the edit lock check; it decides whether auxiliary data is loaded and
    ''' whether the form may enter an editable state. As a plain field it keeps its value only for
    ''' the current request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos"

    ''' <summary>
    ''' Resource texts are applied only on the first request, not on postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only two states act on this click; in any other state, such as vacio, the button does
        ' nothing.
        If (a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.duplicado) Then
            s_guardarFormulario()
            ' s_guardarFormulario throws when the save fails, so this notification and the sidebar
            ' refresh run only after a successful save.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            'Actualizamos la barra lateral para que se pueda navegar al registro creado
            DirectCast(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.busquedaAvanzada) Then

            ' In search mode nothing is saved; the filter string travels as the command argument
            ' so the container can reload its grid.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))

        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Toggles the client-side help bubbles on the three text boxes.
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Métodos"

    ''' <summary>
    ''' Inicializamos los controles
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Each label text comes from the res_metadata resource under a table_field style key.
        lbl_listaPrecio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_listaprecio_listaprecio")
        lbl_listaPrecio_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_listaprecio_listaprecio_codigo")
        lbl_porcentajeDescuento.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_listaprecio_porcentajedescuento")
        lbl_esPrivado.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_listaprecio_esprivado")
        ' Items 0 and 1 get the yes and no texts; the rest of the code reads the selected value
        ' "1" as true and "0" as false.
        rbl_esPrivado.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_esPrivado.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        lbl_moneda_listaprecio.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "gen_moneda_moneda")
        lbl_paraCompra.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_paraCompra")
        rbl_paraCompra.Items(0).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_paraCompra.Items(1).Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        vlsFormulario.HeaderText = res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' Cambia el estado de los controles según el estado del formulario
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first, then the CSS classes are set for the current state; the three
        ' checks are independent, and any other state keeps whatever the base set.
        MyBase.s_cambiarEstadoControles()
        'Configuramos los controles bloqueados
        If (a_enu_estadoFormulario = enu_estadoFormulario.vacio) Then
            ' Read-only look: the _blo classes and a hidden discount range.
            s_ocultarControlesBusqueda()
            txt_listaPrecio.CssClass = "txt_formulario_blo"
            txt_listaPrecio_codigo.CssClass = "txt_formulario_blo"
            txt_porcentajeDescuento.CssClass = "txt_numero_blo"
            rbl_esPrivado.CssClass = "rbl_blo"
            bus_moneda_listaprecio.CssClass = "_blo"
            rbl_paraCompra.CssClass = "rbl_blo"
        End If
        'Configuramos los controles para la búsqueda
        If (a_enu_estadoFormulario = enu_estadoFormulario.busquedaAvanzada) Then
            ' Clears entered values so a search starts from empty criteria, then shows the
            ' "from/to" discount range.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_listaPrecio.CssClass = "txt_formulario_bus"
            txt_listaPrecio_codigo.CssClass = "txt_formulario_bus"
            txt_porcentajeDescuento.CssClass = "txt_numero_bus"
            rbl_esPrivado.CssClass = "rbl_bus"
            bus_moneda_listaprecio.CssClass = "_bus"
            rbl_paraCompra.CssClass = "rbl_bus"
        End If
        'Configuramos los controles para el guardado
        If (a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.duplicado) Then
            s_ocultarControlesBusqueda()
            bus_moneda_listaprecio.CssClass = ""
            txt_listaPrecio.CssClass = "txt_formulario"
            txt_listaPrecio_codigo.CssClass = "txt_formulario"
            txt_porcentajeDescuento.CssClass = "txt_numero"
            rbl_esPrivado.CssClass = "rbl"
            ' Limits keystrokes to numbers on the client and passes the current culture's currency
            ' decimal separator, for example "," under a Spanish culture, so typed decimals match
            ' what CDbl parses on save.
            txt_porcentajeDescuento.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
            rbl_paraCompra.CssClass = "rbl"
        End If
    End Sub

    ''' <summary>
    ''' Resets the editable values; setting the currency to 0 makes f_str_obtenerFiltro skip the
    ''' currency condition.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_listaPrecio.Text = ""
        txt_listaPrecio_codigo.Text = ""
        txt_porcentajeDescuento.Text = ""
        rbl_esPrivado.SelectedValue = Nothing
        bus_moneda_listaprecio.ValorSeleccionado = 0
        rbl_paraCompra.SelectedValue = Nothing
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Puts the client focus on the name box, the first field of the form.
        SetFocus(txt_listaPrecio.ClientID)
    End Sub

    ''' <summary>
    ''' Enlazamos un registro con el formulario
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim m_cat_listaPrecio As cat_listaPrecio

        ' Ids of zero or below leave the controls and the state untouched.
        If (p_int_idRegistro > 0) Then
            ' Loads the record for the current user.
            m_cat_listaPrecio = New cat_listaPrecio(p_int_idRegistro, web.f_int_usuarioActual)

            bus_moneda_listaprecio.ValorSeleccionado = m_cat_listaPrecio.a_int_id_moneda

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = m_cat_listaPrecio.f_str_getUid()
            ' The edit lock is checked by record uid and table name; the result decides both the
            ' auxiliary loading and the final state.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_listaPrecio")
            If (Not m_bol_registroEditable) Then 'El estado auxiliar solo si no se va a editar
                ' Auxiliary data is loaded only when the record will be shown read-only.
                m_cat_listaPrecio.f_str_enlazarAuxiliares()
            End If

            txt_listaPrecio.Text = m_cat_listaPrecio.a_str_listaPrecio
            txt_listaPrecio_codigo.Text = m_cat_listaPrecio.a_str_listaPrecio_codigo
            ' The "F" format uses the current culture's default number of decimals, so 12.5 shows
            ' as "12.50" where that default is two.
            txt_porcentajeDescuento.Text = String.Format("{0:F}", m_cat_listaPrecio.a_dbl_porcentajeDescuento)
            ' Both lists start at "0" and switch to "1" only when the flag is true, so a loaded
            ' record always has one option selected.
            rbl_esPrivado.SelectedValue = "0"
            rbl_paraCompra.SelectedValue = "0"
            If m_cat_listaPrecio.a_bol_esPrivado = True Then
                rbl_esPrivado.SelectedValue = "1"
            End If
            If m_cat_listaPrecio.a_bol_paraCompra = True Then
                rbl_paraCompra.SelectedValue = "1"
            End If

            If (m_bol_registroEditable) Then 'Si está libre
                ' At this point a_int_idRegistroSeleccionado equals p_int_idRegistro, which is
                ' above zero, so an unlocked record becomes editable (nuevo) only when
                ' a_bln_puedeEditar is set.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then 'crear
                    'usuario puede crear
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then 'editar
                    'registro seleccionado Y usuario puede editar
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.vacio 'no puede crear ni editar
                End If

            Else 'Si está bloqueado para edición por otro usuario
                ' A record locked for editing is shown read-only.
                a_enu_estadoFormulario = enu_estadoFormulario.vacio
            End If

        End If

    End Sub


    ''' <summary>
    ''' Insertar o actualizar los datos del formulario según si el registro existía o no
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' An id of 0 builds an empty record that is inserted below; any other id loads the
        ' existing record for an update.
        Dim m_cat_listaPrecio As New cat_listaPrecio(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim m_str_resultado As String = ""

        m_cat_listaPrecio.a_int_id_moneda = bus_moneda_listaprecio.ValorSeleccionado
        m_cat_listaPrecio.a_str_listaPrecio = txt_listaPrecio.Text
        m_cat_listaPrecio.a_str_listaPrecio_codigo = txt_listaPrecio_codigo.Text
        ' An empty discount is stored as 0. CDbl parses with the current culture, so "12,5" gives
        ' 12.5 under a comma-decimal culture, and non-numeric text raises an exception.
        If Not txt_porcentajeDescuento.Text = "" Then
            m_cat_listaPrecio.a_dbl_porcentajeDescuento = CDbl(txt_porcentajeDescuento.Text)
        Else
            m_cat_listaPrecio.a_dbl_porcentajeDescuento = 0
        End If
        ' No selection gives an empty SelectedValue, which is saved as False.
        m_cat_listaPrecio.a_bol_esPrivado = (rbl_esPrivado.SelectedValue = "1")
        m_cat_listaPrecio.a_bol_paraCompra = (rbl_paraCompra.SelectedValue = "1")

        If (a_int_idRegistroSeleccionado = 0) Then
            ' An empty result string means success; the insert uses the licence and the current
            ' company.
            m_str_resultado = m_cat_listaPrecio.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

            ' For a duplicate, rows in the intermediate tables are copied from
            ' a_int_idRegistroDuplicar to the new id; the return value of that call is not
            ' checked.
            If m_str_resultado = "" AndAlso (a_enu_estadoFormulario = enu_estadoFormulario.duplicado) Then
                'Duplicación automática de tablas Intersect
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_listaPrecio", _
                                                               a_int_idRegistroDuplicar, _
                                                               m_cat_listaPrecio.a_int_id, _
                                                               web.f_int_usuarioActual(), _
                                                               web.f_str_empresaActual("cat_listaPrecio"), _
                                                               web.f_str_licencia(True))
            End If
        Else
            m_str_resultado = m_cat_listaPrecio.f_strActualizar(Nothing)
        End If

        ' Any error text aborts with an exception carrying the save error message.
        If (m_str_resultado <> "") Then
            Throw New Exception(res_mensajes.errorGuardar & m_str_resultado)
        ElseIf (a_int_idRegistroSeleccionado <> m_cat_listaPrecio.a_int_id) Then
            ' Only an insert changes the id, from 0 to the new one, so later saves update that
            ' record instead of inserting again; plain updates skip this block.
            a_int_idRegistroSeleccionado = m_cat_listaPrecio.a_int_id 'para que no cree un registro cada vez que guarda

            'Mostramos mensajes para guardar una listaPrecio
            lbl_mensaje.Text = ""
            ' Saving a private list shows the configuraExcepcion message; otherwise the message
            ' label is hidden.
            If m_cat_listaPrecio.a_bol_esPrivado Then
                lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "configuraExcepcion")
            End If
            lbl_mensaje.Visible = (lbl_mensaje.Text <> "")

            ' Reapplies the state styling after the first save of a new record.
            s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Devuelve la consulta completa según el filtro que hay en los parámetros bus_
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Builds a condition string for the grid: it starts with "1=1" so each filled criterion
        ' can simply be appended.
        Dim m_sql As String
        Dim m_dbl_valor As Double

        m_sql = "1=1"

        If txt_listaPrecio.Text <> "" Then
            ' Text criteria match substrings, and single quotes are doubled; for example O'Neil
            ' becomes [listaPrecio] like '%O''Neil%'.
            m_sql &= " and [listaPrecio] like '%" & txt_listaPrecio.Text.Replace("'", "''") & "%'"
        End If
        If txt_listaPrecio_codigo.Text <> "" Then
            m_sql &= " and [listaPrecio_codigo] like '%" & txt_listaPrecio_codigo.Text.Replace("'", "''") & "%'"
        End If
        If txt_porcentajeDescuento.Text <> "" Then
            ' The lower bound is parsed with the current culture and written with the invariant
            ' one; for example "5" and "10" give ">= 5" and "<= 10", and unparseable text adds no
            ' condition.
            If Double.TryParse(txt_porcentajeDescuento.Text, m_dbl_valor) Then
                m_sql &= " and [porcentajeDescuento] >= " & m_dbl_valor.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
        End If
        If txt_porcentajeDescuento_bus.Text <> "" Then
            If Double.TryParse(txt_porcentajeDescuento_bus.Text, m_dbl_valor) Then
                m_sql &= " and [porcentajeDescuento] <= " & m_dbl_valor.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
        End If
        ' Currency is filtered only when a currency id above 0 is selected.
        If bus_moneda_listaprecio.ValorSeleccionado > 0 Then
            m_sql &= " and [id_moneda] = " & bus_moneda_listaprecio.ValorSeleccionado
        End If
        ' An empty value means no option chosen, so no condition is added; "0" filters for 0 and
        ' any other value for 1.
        If (Not rbl_esPrivado.SelectedValue.Equals("")) Then
            If (CDbl(rbl_esPrivado.SelectedValue) = 0) Then
                m_sql += "and [esprivado]= 0"
            Else
                m_sql += "and [esprivado]= 1"
            End If
        End If
        If (Not rbl_paraCompra.SelectedValue.Equals("")) Then
            If (CDbl(rbl_paraCompra.SelectedValue) = 0) Then
                m_sql += "and [paraCompra]= 0"
            Else
                m_sql += "and [paraCompra]= 1"
            End If
        End If

        Return m_sql
    End Function

    ''' <summary>
    ''' Add the ToolTip to the controls
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' With help on, clicking or focusing a box shows a bubble with the field's help text, and
        ' leaving the box or typing hides it.
        txt_listaPrecio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_listaprecio_listaprecio & "')"
        txt_listaPrecio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_listaprecio_listaprecio & "')"
        txt_listaPrecio.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_listaPrecio.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_listaPrecio_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_listaprecio_listaprecio_codigo & "')"
        txt_listaPrecio_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_listaprecio_listaprecio_codigo & "')"
        txt_listaPrecio_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_listaPrecio_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_porcentajeDescuento.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_listaprecio_porcentajedescuento & "')"
        txt_porcentajeDescuento.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_listaprecio_porcentajedescuento & "')"
        txt_porcentajeDescuento.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' In editable states the keypress handler must also keep the numeric restriction from
        ' s_cambiarEstadoControles, because this assignment replaces it.
        If (a_enu_estadoFormulario = enu_estadoFormulario.nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.duplicado) Then
            txt_porcentajeDescuento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo'); return pulsaNumero(event,this.id,true,false,'" & System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');"
        Else
            txt_porcentajeDescuento.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        End If

    End Sub

    ''' <summary>
    ''' Remove the ToolTip to the controls
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only the show handlers are cleared; onblur and onkeypress stay as they were, so the hide
        ' calls and the discount's numeric restriction remain.
        txt_listaPrecio.Attributes("onclick") = ""
        txt_listaPrecio.Attributes("onfocus") = ""
        txt_listaPrecio_codigo.Attributes("onclick") = ""
        txt_listaPrecio_codigo.Attributes("onfocus") = ""
        txt_porcentajeDescuento.Attributes("onclick") = ""
        txt_porcentajeDescuento.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Mostar los controles de búsqueda y ocultar nuestras etiquetas
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        ' Fills the range labels from the res_controles texts and shows the upper bound box next
        ' to the discount field.
        lbl_porcentajeDescuento_busDesde.Text = res_controles.desde
        lbl_porcentajeDescuento_busA.Text = res_controles.a
        lbl_porcentajeDescuento_busDesde.Visible = True
        lbl_porcentajeDescuento_busA.Visible = True
        txt_porcentajeDescuento_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Mostar los datos sin la opción de edición
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        ' Hides the upper bound box and its labels for the vacio, nuevo and duplicado states.
        lbl_porcentajeDescuento_busDesde.Visible = False
        lbl_porcentajeDescuento_busA.Visible = False
        txt_porcentajeDescuento_bus.Visible = False
    End Sub

#End Region

End Class
End Namespace
