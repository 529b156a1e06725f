' Provides a form control for creating, viewing and searching attribute catalog records, and it
' switches its behaviour on the inherited form state (Buscando, Editando, Enlazando). s_enlazar
' loads a record and picks the state. s_cambiarEstadoControles then restyles the inputs and sets
' which are required and visible. In Editando the save button calls s_guardarFormulario and then
' raises a grid refresh; in Buscando it raises the refresh with the WHERE-style text from
' f_str_obtenerFiltro. The chosen section and the esVariable radio list both decide whether the
' minimum, maximum and esVariable inputs are shown, on the server and again in the browser.
Imports System.Data.Common
Imports website.samm_web
Imports capadatos
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Public Class controles_seg_cat_atributo_N
    Inherits formularioASCX
    ''' <summary>
    ''' Set by s_enlazar. When True, the three lookups are bound by id; when False, they only show
    ''' descriptive text from the record's auxiliary fields, and the form is left in Enlazando.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Eventos de la pagina"
    ''' <summary>
    ''' Labels and query-string binding run only on the first request. The inline display style for
    ''' the min/max inputs is reapplied on every load outside search, so it follows the radio value
    ''' the user last posted.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
        If Me.a_enu_estadoFormulario <> samm_logica.enu_estadoFormulario.Buscando Then
            s_esconderSegunEnlaceEsVariable()
        End If
    End Sub
    ''' <summary>
    ''' A failed save throws inside s_guardarFormulario, so the "guardarRegistro" refresh is raised
    ''' only after a successful insert or update. In any state other than Editando or Buscando the
    ''' click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editando Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))

        End If

    End Sub
    ''' <summary>
    ''' The help bubbles are attached or removed on each postback of the checkbox; they are not set
    ''' up at load.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region
#Region "Metodos y Eventos propios del modal Y ASCX"
    ''' <summary>
    ''' Called once on the first request. Besides the labels, it can preselect a section from the
    ''' "sec" query value and bind a record from the "id" query value.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_atributo.Text = Resources.res_metadata.cat_atributo_atributo
        lbl_atributo_codigo.Text = Resources.res_metadata.cat_atributo_atributo_codigo
        lbl_id_seccionAtributo.Text = Resources.res_metadata.cat_atributo_id_seccionatributo
        lbl_id_tipoAtributo.Text = Resources.res_metadata.cat_atributo_id_tipoatributo
        lbl_id_unidad.Text = Resources.res_metadata.cat_atributo_id_unidad
        lbl_nombreControl.Text = Resources.res_metadata.cat_atributo_nombrecontrol
        lbl_esVariable.Text = Resources.res_metadata.cat_atributo_esvariable
        lbl_resaltado.Text = Resources.res_metadata.cat_atributo_resaltado
        lbl_valorMinimo.Text = Resources.res_metadata.cat_atributo_valorminimo
        ' The min and max boxes accept the current culture's decimal separator as an extra valid
        ' character. The key handler is added only when that separator is a comma.
        ftb_valorMinimo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        lbl_esObligatorio.Text = Resources.res_metadata.cat_atributo_esobligatorio
        If ftb_valorMinimo.ValidChars = "," Then
            txt_valorMinimo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_ValorMaximo.Text = Resources.res_metadata.cat_atributo_valormaximo
        ftb_ValorMaximo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_ValorMaximo.ValidChars = "," Then
            txt_ValorMaximo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' With "sec" given, the section lookup is both filtered to that single id and preselected,
        ' and it is marked required.
        If Request.QueryString("sec") <> "" Then
            bus_seccionAtributo.a_str_filtros = "id=" & Request.QueryString("sec")
            bus_seccionAtributo.ValorSeleccionado = Request.QueryString("sec")
            bus_seccionAtributo.a_bln_obligatorio = True
        End If
        If Request.QueryString("id") <> "" Then
            s_enlazar(Request.QueryString("id"))
        End If

        ' The control-name row is hidden in every state, although its value is still saved and
        ' filtered.
        tr_nombreControl.Visible = False


    End Sub
    ''' <summary>
    ''' The base implementation runs first, and each state block then overrides the styles it
    ''' applies. The flag stays False except in Editando, and it selects which client script
    ''' s_esconderSegunEsVariable attaches.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        Dim bln_controlesEdicion As Boolean = False
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Enlazando Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_atributo.CssClass = "txt_formulario_blo"
            txt_atributo_codigo.CssClass = "txt_formulario_blo"
            bus_seccionAtributo.CssClass = "_blo"
            bus_tipoAtributo.CssClass = "_blo"
            bus_unidad.CssClass = "_blo"

            txt_nombreControl.CssClass = "txt_formulario_blo"
            rbl_esVariable.CssClass = "rbl_blo"
            rbl_resaltado.CssClass = "rbl_blo"
            txt_valorMinimo.CssClass = "txt_numero_blo"
            txt_ValorMaximo.CssClass = "txt_numero_blo"
            rbl_esObligatorio.CssClass = "rbl_blo"

        End If

        ' Search clears all inputs, shows the extra "to" boxes and drops the required flags. The
        ' min, max and esVariable inputs are forced visible, so any section selection left from an
        ' earlier state no longer hides them.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_atributo.CssClass = "txt_formulario_bus"
            txt_atributo_codigo.CssClass = "txt_formulario_bus"
            bus_seccionAtributo.CssClass = "_bus"
            bus_tipoAtributo.CssClass = "_bus"
            bus_unidad.CssClass = "_bus"

            txt_nombreControl.CssClass = "txt_formulario_bus"
            rbl_esVariable.CssClass = "rbl_bus"
            rbl_resaltado.CssClass = "rbl_bus"
            txt_valorMinimo.CssClass = "txt_numero_bus"
            txt_ValorMaximo.CssClass = "txt_numero_bus"
            rbl_esObligatorio.CssClass = "rbl_bus"
            lbl_ValorMaximo.Visible = True
            lbl_valorMinimo.Visible = True
            lbl_esVariable.Visible = True
            rbl_esVariable.Visible = True
            txt_ValorMaximo.Visible = True
            txt_valorMinimo.Visible = True

        End If

        ' In Editando, all inputs are first made visible, then hidden again by the esVariable
        ' value and by the currently selected section. This order lets s_seleccionarSeccion have
        ' the last word on visibility.
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editando Then
            lbl_ValorMaximo.Visible = True
            lbl_valorMinimo.Visible = True
            lbl_esVariable.Visible = True
            rbl_esVariable.Visible = True
            txt_ValorMaximo.Visible = True
            txt_valorMinimo.Visible = True
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_atributo.CssClass = "txt_formulario"
            txt_atributo_codigo.CssClass = "txt_formulario"
            bus_seccionAtributo.CssClass = ""
            bus_tipoAtributo.CssClass = ""
            bus_unidad.CssClass = ""

            txt_nombreControl.CssClass = "txt_formulario"
            rbl_esVariable.CssClass = "rbl"
            rbl_resaltado.CssClass = "rbl"
            txt_valorMinimo.CssClass = "txt_numero"
            txt_ValorMaximo.CssClass = "txt_numero"
            rbl_esObligatorio.CssClass = "rbl"
            bln_controlesEdicion = True

            s_esconderSegunEnlaceEsVariable()

            s_seleccionarSeccion(bus_seccionAtributo.ValorSeleccionado)

        End If

        s_esconderSegunEsVariable(bln_controlesEdicion)
    End Sub


    ''' <summary>
    ''' Builds a four-call onclick script for the esVariable radio list. When editing, each call
    ''' receives whether the first radio item (rendered with id ClientID_0, value "1" when bound by
    ''' s_enlazar) is checked, plus one of the min/max labels or boxes. Otherwise each call gets
    ''' only the element. Setting onclick with "=" first replaces any help-bubble handler from
    ''' establecerToolTipAyuda, and that method in turn replaces this script.
    ''' </summary>
    Public Sub s_esconderSegunEsVariable(p_bol_aprobarOcultar As Boolean)

        If p_bol_aprobarOcultar Then
            rbl_esVariable.Attributes("onclick") = "javascript:esconderSegunEsVariableAtributo(document.getElementById('" +
            rbl_esVariable.ClientID + "_0').checked, document.getElementById('" +
            lbl_valorMinimo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:esconderSegunEsVariableAtributo(document.getElementById('" +
             rbl_esVariable.ClientID + "_0').checked, document.getElementById('" +
             txt_valorMinimo.ClientID + "'));"

            rbl_esVariable.Attributes("onclick") += "javascript:esconderSegunEsVariableAtributo(document.getElementById('" +
            rbl_esVariable.ClientID + "_0').checked, document.getElementById('" +
            lbl_ValorMaximo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:esconderSegunEsVariableAtributo(document.getElementById('" +
            rbl_esVariable.ClientID + "_0').checked, document.getElementById('" +
            txt_ValorMaximo.ClientID + "'));"
        Else
            rbl_esVariable.Attributes("onclick") = "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" +
            lbl_valorMinimo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" +
             txt_valorMinimo.ClientID + "'));"

            rbl_esVariable.Attributes("onclick") += "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" +
            lbl_ValorMaximo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" +
            txt_ValorMaximo.ClientID + "'));"
        End If

    End Sub
    ''' <summary>
    ''' Server-side counterpart of the client script. "0" hides the four min/max elements. Any other
    ''' value, including no selection, resets the style to "display:", which shows them.
    ''' </summary>
    Public Sub s_esconderSegunEnlaceEsVariable()
        If rbl_esVariable.SelectedValue = "0" Then
            lbl_valorMinimo.Attributes("style") = "display:none"
            txt_valorMinimo.Attributes("style") = "display:none"
            lbl_ValorMaximo.Attributes("style") = "display:none"
            txt_ValorMaximo.Attributes("style") = "display:none"
        Else
            lbl_valorMinimo.Attributes("style") = "display:"
            txt_valorMinimo.Attributes("style") = "display:"
            lbl_ValorMaximo.Attributes("style") = "display:"
            txt_ValorMaximo.Attributes("style") = "display:"
        End If

    End Sub
    ''' <summary>
    ''' Assigning Nothing to SelectedValue leaves the radio lists with no item selected. The filter
    ''' and save code treat that as "not given".
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_atributo.Text = ""
        txt_atributo_codigo.Text = ""
        bus_seccionAtributo.s_limpiar()
        bus_tipoAtributo.s_limpiar()
        bus_unidad.s_limpiar()

        txt_nombreControl.Text = ""
        rbl_esVariable.SelectedValue = Nothing
        rbl_resaltado.SelectedValue = Nothing
        txt_valorMinimo.Text = ""
        txt_ValorMaximo.Text = ""
        rbl_esObligatorio.SelectedValue = Nothing

    End Sub

    ''' <summary>
    ''' Besides the base focus, this asks the page to put browser focus on the attribute name box.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_atributo.ClientID)
    End Sub

    ''' <summary>
    ''' Only positive ids are bound; zero or negative leave the form untouched. The record is loaded
    ''' for the current user, and editability is checked against its uid.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim t_cat_atributo As New capadatos.samm_datos.cat_atributo(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = t_cat_atributo.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_atributo")
            If Not m_bol_registroEditable Then
                ' A non-editable record needs its auxiliary description texts loaded, because the
                ' lookups below show those texts instead of ids.
                t_cat_atributo.f_str_enlazarAuxiliares()
            End If
            ' Section visibility is applied from the stored section before the lookups are filled,
            ' so min/max/esVariable are already hidden or shown for this record.
            s_seleccionarSeccion(t_cat_atributo.a_int_id_seccionAtributo)
            txt_atributo.Text = t_cat_atributo.a_str_atributo
            txt_atributo_codigo.Text = t_cat_atributo.a_str_atributo_codigo
            If m_bol_registroEditable Then
                bus_seccionAtributo.ValorSeleccionado = t_cat_atributo.a_int_id_seccionAtributo
                bus_seccionAtributo.a_str_texto = ""
            Else
                bus_seccionAtributo.a_str_texto = t_cat_atributo.a_str_seccionAtributo_aux
            End If
            If m_bol_registroEditable Then
                bus_tipoAtributo.ValorSeleccionado = t_cat_atributo.a_int_id_tipoAtributo
                bus_tipoAtributo.a_str_texto = ""
            Else
                bus_tipoAtributo.a_str_texto = t_cat_atributo.a_str_tipoAtributo_aux
            End If
            If m_bol_registroEditable Then
                bus_unidad.ValorSeleccionado = t_cat_atributo.a_int_id_unidad
                bus_unidad.a_str_texto = ""
            Else
                bus_unidad.a_str_texto = t_cat_atributo.a_str_unidad_aux
            End If
            txt_nombreControl.Text = t_cat_atributo.a_str_nombreControl
            If t_cat_atributo.a_bol_esVariable Then
                rbl_esVariable.SelectedValue = "1"
            Else
                rbl_esVariable.SelectedValue = "0"
            End If
            If t_cat_atributo.a_bol_resaltado Then
                rbl_resaltado.SelectedValue = "1"
            Else
                rbl_resaltado.SelectedValue = "0"
            End If
            If t_cat_atributo.a_bol_esObligatorio Then
                rbl_esObligatorio.SelectedValue = "1"
            Else
                rbl_esObligatorio.SelectedValue = "0"
            End If
            ' "F" formats with the current culture's default number of decimals. For example, 3.5
            ' becomes "3.50" (or "3,50" in a comma culture), which matches the separator allowed
            ' in initialization.
            txt_valorMinimo.Text = String.Format("{0:F}", t_cat_atributo.a_dbl_valorMinimo)
            txt_ValorMaximo.Text = String.Format("{0:F}", t_cat_atributo.a_dbl_ValorMaximo)

            ' An editable record opens in Editando when the matching create or edit permission is
            ' set; otherwise it is read-only (Enlazando). A non-editable record is always
            ' Enlazando.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Editando

                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Enlazando
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Enlazando
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts from the stored record (a fresh one when the id is 0) and copies only the inputs that
    ''' hold a value. A lookup value of -1 or an empty radio or text box keeps the loaded value
    ''' instead of overwriting it.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim t_cat_atributo As New samm_datos.cat_atributo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim t_str_error As String = ""

        t_cat_atributo.a_str_atributo = txt_atributo.Text
        t_cat_atributo.a_str_atributo_codigo = txt_atributo_codigo.Text
        If bus_seccionAtributo.ValorSeleccionado <> -1 Then
            t_cat_atributo.a_int_id_seccionAtributo = bus_seccionAtributo.ValorSeleccionado
        End If
        If bus_tipoAtributo.ValorSeleccionado <> -1 Then
            t_cat_atributo.a_int_id_tipoAtributo = bus_tipoAtributo.ValorSeleccionado
        End If
        If bus_unidad.ValorSeleccionado <> -1 Then
            t_cat_atributo.a_int_id_unidad = bus_unidad.ValorSeleccionado
        End If
        t_cat_atributo.a_str_nombreControl = txt_nombreControl.Text
        ' VB compares a String with Nothing as an empty string, so an empty selection is skipped.
        ' "1"/"0" are then converted implicitly to True/False.
        If rbl_esVariable.SelectedValue <> Nothing Then
            t_cat_atributo.a_bol_esVariable = rbl_esVariable.SelectedValue
        End If
        If rbl_resaltado.SelectedValue <> Nothing Then
            t_cat_atributo.a_bol_resaltado = rbl_resaltado.SelectedValue
        End If
        ' The text is converted to Double implicitly with the current culture, which is why the
        ' input's valid separator is taken from that culture.
        If txt_valorMinimo.Text <> "" Then
            t_cat_atributo.a_dbl_valorMinimo = txt_valorMinimo.Text
        End If
        If txt_ValorMaximo.Text <> "" Then
            t_cat_atributo.a_dbl_ValorMaximo = txt_ValorMaximo.Text
        End If
        If rbl_esObligatorio.SelectedValue <> Nothing Then
            t_cat_atributo.a_bol_esObligatorio = rbl_esObligatorio.SelectedValue
        End If
        ' Id 0 means a new record: the insert gets the license and current company, while an
        ' existing record is only updated. A non-empty returned string is the error message.
        If a_int_idRegistroSeleccionado = 0 Then
            t_str_error = t_cat_atributo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            t_str_error = t_cat_atributo.f_strActualizar(Nothing)
        End If

        If t_str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & t_str_error)
        Else
            ' After an insert, the record's new id replaces 0, so later saves in the same form
            ' update instead of inserting again.
            a_int_idRegistroSeleccionado = t_cat_atributo.a_int_id
            If Request.QueryString("nx") <> "" Then
                ' With "nx" present, the opener receives the new id and the name of a function to
                ' run. For example, id 15 and nx "prov" send
                ' capturarNuevoID('15','s_busquedaAvanzada_prov()'). Either way the popup window
                ' closes itself.
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If

            ' Reapplies styles and visibility for whatever state the form now holds.
            s_cambiarEstadoControles()

        End If

    End Sub
    ''' <summary>
    ''' Starts from "1=1" so every condition can be appended with " and". Quotes in text inputs are
    ''' doubled. For example, name ab'c, minimum 2 and minimum-to 5 give "1=1 and [atributo] like
    ''' '%ab''c%' and [valorMinimo] &gt;= 2 and [valorMinimo] &lt;= 5".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim t_str_filtro As String = "1=1"

        If txt_atributo.Text <> "" Then
            t_str_filtro += " and [atributo] like '%" & txt_atributo.Text.Replace("'", "''") & "%'"
        End If

        If txt_atributo_codigo.Text <> "" Then
            t_str_filtro += " and [atributo_codigo] like '%" & txt_atributo_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' -1 is the lookups' "nothing selected" value, so only real selections add an equality
        ' condition.
        If bus_seccionAtributo.ValorSeleccionado <> -1 Then
            t_str_filtro += " and [id_seccionAtributo] =" & bus_seccionAtributo.ValorSeleccionado
        End If

        If bus_tipoAtributo.ValorSeleccionado <> -1 Then
            t_str_filtro += " and [id_tipoAtributo] =" & bus_tipoAtributo.ValorSeleccionado
        End If

        If bus_unidad.ValorSeleccionado <> -1 Then
            t_str_filtro += " and [id_unidad] =" & bus_unidad.ValorSeleccionado
        End If

        If txt_nombreControl.Text <> "" Then
            t_str_filtro += " and [nombreControl] like '%" & txt_nombreControl.Text.Replace("'", "''") & "%'"
        End If

        If rbl_esVariable.SelectedValue <> "" Then
            t_str_filtro += " and [esVariable] = " & rbl_esVariable.SelectedValue
        End If

        If rbl_resaltado.SelectedValue <> "" Then
            t_str_filtro += " and [resaltado] = " & rbl_resaltado.SelectedValue
        End If

        ' The main min/max box gives the lower bound and its "_bus" twin the upper bound. Numbers
        ' are parsed in the current culture and written in invariant form, so "2,5" typed in a
        ' comma culture becomes 2.5 in the filter. Non-numeric text is ignored.
        If txt_valorMinimo.Text <> "" And IsNumeric(txt_valorMinimo.Text) Then
            t_str_filtro += " and [valorMinimo] >= " & CDbl(txt_valorMinimo.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If


        If txt_valorMinimo_bus.Text <> "" And IsNumeric(txt_valorMinimo_bus.Text) Then
            t_str_filtro += " and [valorMinimo] <= " & CDbl(txt_valorMinimo_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_ValorMaximo.Text <> "" And IsNumeric(txt_ValorMaximo.Text) Then
            t_str_filtro += " and [ValorMaximo] >= " & CDbl(txt_ValorMaximo.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If


        If txt_ValorMaximo_bus.Text <> "" And IsNumeric(txt_ValorMaximo_bus.Text) Then
            t_str_filtro += " and [ValorMaximo] <= " & CDbl(txt_ValorMaximo_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If rbl_esObligatorio.SelectedValue <> "" Then
            t_str_filtro += " and [esObligatorio] = " & rbl_esObligatorio.SelectedValue
        End If
        Return t_str_filtro
    End Function
    ''' <summary>
    ''' Each text box shows its help bubble on click or focus and hides it on blur or key press. The
    ''' radio lists disable the document mousedown handler while hovered, so clicking an item does
    ''' not close the bubble, and they restore it on mouseout.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_atributo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo & "')"
        txt_atributo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo & "')"
        txt_atributo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_atributo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_atributo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo_codigo & "')"
        txt_atributo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo_codigo & "')"
        txt_atributo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_atributo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_seccionAtributo.textoBocadillo = Resources.res_campoAyuda.cat_atributo_id_seccionatributo
        bus_tipoAtributo.textoBocadillo = Resources.res_campoAyuda.cat_atributo_id_tipoatributo
        bus_unidad.textoBocadillo = Resources.res_campoAyuda.cat_atributo_id_unidad

        txt_nombreControl.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_nombrecontrol & "')"
        txt_nombreControl.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_nombrecontrol & "')"
        txt_nombreControl.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombreControl.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' This replaces the show/hide script set by s_esconderSegunEsVariable on the same list.
        rbl_esVariable.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esvariable & "')"
        rbl_esVariable.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esvariable & "')"
        rbl_esVariable.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esVariable.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_resaltado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_resaltado & "')"
        rbl_resaltado.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_resaltado & "')"
        rbl_resaltado.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_resaltado.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_valorMinimo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valorminimo & "')"
        txt_valorMinimo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valorminimo & "')"
        txt_valorMinimo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_valorMinimo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_ValorMaximo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valormaximo & "')"
        txt_ValorMaximo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valormaximo & "')"
        txt_ValorMaximo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_ValorMaximo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esObligatorio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esobligatorio & "')"
        rbl_esObligatorio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esobligatorio & "')"
        rbl_esObligatorio.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esObligatorio.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub
    ''' <summary>
    ''' Only the click and focus handlers and the lookups' bubble texts are cleared. Clearing
    ''' onclick on the esVariable list also removes its show/hide script until
    ''' s_cambiarEstadoControles runs again.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_atributo.Attributes("onclick") = ""
        txt_atributo.Attributes("onfocus") = ""
        txt_atributo_codigo.Attributes("onclick") = ""
        txt_atributo_codigo.Attributes("onfocus") = ""
        bus_seccionAtributo.textoBocadillo = ""
        bus_tipoAtributo.textoBocadillo = ""
        bus_unidad.textoBocadillo = ""

        txt_nombreControl.Attributes("onclick") = ""
        txt_nombreControl.Attributes("onfocus") = ""
        rbl_esVariable.Attributes("onclick") = ""
        rbl_esVariable.Attributes("onfocus") = ""
        rbl_resaltado.Attributes("onclick") = ""
        rbl_resaltado.Attributes("onfocus") = ""
        txt_valorMinimo.Attributes("onclick") = ""
        txt_valorMinimo.Attributes("onfocus") = ""
        txt_ValorMaximo.Attributes("onclick") = ""
        txt_ValorMaximo.Attributes("onfocus") = ""
        rbl_esObligatorio.Attributes("onclick") = ""
        rbl_esObligatorio.Attributes("onfocus") = ""
    End Sub
    ''' <summary>
    ''' The "from/to" labels and second boxes let a search give a range for both the minimum and the
    ''' maximum value. They are shown only in Buscando.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()


        lbl_valorMinimo_busDesde.Text = Resources.res_controles.desde
        lbl_valorMinimo_busA.Text = Resources.res_controles.a
        lbl_valorMinimo_busDesde.Visible = True
        lbl_valorMinimo_busA.Visible = True
        txt_valorMinimo_bus.Visible = True
        lbl_ValorMaximo_busDesde.Text = Resources.res_controles.desde
        lbl_ValorMaximo_busA.Text = Resources.res_controles.a
        lbl_ValorMaximo_busDesde.Visible = True
        lbl_ValorMaximo_busA.Visible = True
        txt_ValorMaximo_bus.Visible = True

    End Sub
    Private Sub s_ocultarControlesBusqueda()
        lbl_valorMinimo_busDesde.Visible = False
        lbl_valorMinimo_busA.Visible = False
        txt_valorMinimo_bus.Visible = False
        lbl_ValorMaximo_busDesde.Visible = False
        lbl_ValorMaximo_busA.Visible = False
        txt_ValorMaximo_bus.Visible = False
    End Sub
    ''' <summary>
    ''' In Editando, section and type become required within the "form" validation group.
    ''' s_quitarPropiedadesEdicion removes that requirement for search and read-only views.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_seccionAtributo.a_str_grupoValidacion = "form"
        bus_seccionAtributo.a_bln_obligatorio = True
        bus_tipoAtributo.a_str_grupoValidacion = "form"
        bus_tipoAtributo.a_bln_obligatorio = True

    End Sub
    Private Sub s_quitarPropiedadesEdicion()
        bus_seccionAtributo.a_bln_obligatorio = False
        bus_tipoAtributo.a_bln_obligatorio = False

    End Sub
    ''' <summary>
    ''' Choosing a section in the lookup immediately reapplies the section-dependent visibility
    ''' below.
    ''' </summary>
    Protected Sub bus_seccionAtributo_seleccionar(sender As Object, e As System.EventArgs) Handles bus_seccionAtributo.seleccionar
        s_seleccionarSeccion(bus_seccionAtributo.ValorSeleccionado)
    End Sub
    ''' <summary>
    ''' The section is loaded for the current company, whose id is converted to Integer. When its
    ''' usage id is 2, the min, max and esVariable inputs are hidden. The esVariable required
    ''' validator is also disabled, so a hidden list cannot block page validation; any other usage
    ''' shows them and re-enables it.
    ''' </summary>
    Private Sub s_seleccionarSeccion(t_int_id As Integer)
        Dim t_cat_seccionAtributo As New capadatos.samm_datos.cat_seccionAtributo(t_int_id, CInt(website.samm_web.web.f_str_empresaActual()))

        If t_cat_seccionAtributo.a_int_id_usoSeccionAtributo = 2 Then
            lbl_ValorMaximo.Visible = False
            lbl_valorMinimo.Visible = False
            lbl_esVariable.Visible = False
            rbl_esVariable.Visible = False
            rfv_esVariable.Visible = False
            rfv_esVariable.Enabled = False
            txt_ValorMaximo.Visible = False
            txt_valorMinimo.Visible = False
        Else
            lbl_ValorMaximo.Visible = True
            lbl_valorMinimo.Visible = True
            lbl_esVariable.Visible = True
            rbl_esVariable.Visible = True
            txt_ValorMaximo.Visible = True
            txt_valorMinimo.Visible = True
            rfv_esVariable.Visible = True
            rfv_esVariable.Enabled = True
        End If

    End Sub
#End Region

End Class
End Namespace
