' Provides the form for creating, duplicating, viewing and searching cat_atributo records, with
' every step steered by the inherited a_enu_estadoFormulario state. s_enlazar loads a record by
' id, fills the controls and picks the Insertar or Vista state, and s_cambiarEstadoControles then
' restyles and shows or hides controls to suit that state. The save button either writes the
' record through s_guardarFormulario and raises "guardarRegistro", or in search state raises
' "ActualizaGrilla" carrying the SQL condition built by f_str_obtenerFiltro. The minimum and
' maximum fields are hidden depending on the esVariable answer, on the server and through client
' scripts, and also when the chosen section has usage 2.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports AjaxControlToolkit
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_cat_atributo
    Inherits formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar from the record's uid. When False, the lookups show auxiliary texts
    ''' instead of selected ids, and the form is forced into Vista. It is read only inside
    ''' s_enlazar, so it does not matter that it is not carried across requests.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Labels and numeric filters are set up only on the first request. The min/max display style
    ''' is reapplied on every load because it has to follow the current esVariable selection.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            s_inicializarControles()
        End If

        ' In search state the min/max boxes stay visible whatever esVariable says, because the
        ' filter uses them as range bounds.
        If a_enu_estadoFormulario <> enu_estadoFormulario.Busqueda Then
            s_esconderSegunEnlaceEsVariable()
        End If
    End Sub

    ''' <summary>
    ''' Insertar and Duplicar save the record; Busqueda sends the filter; Vista does nothing. If
    ''' s_guardarFormulario throws, no grid event is raised and the bar is not updated.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Or
           a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then

            s_guardarFormulario()

            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' Requires the master page to hold an UpdatePanel with the ID upp_barra; the panel is
            ' refreshed after the grid event is raised.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' The command argument is the filter text itself, for example "1=1 and [atributo] like
            ' '%peso%'", which the container applies to its grid.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Checking the box attaches help-bubble handlers to every field; unchecking empties only the
    ''' onclick and onfocus handlers again.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Choosing an attribute type decides whether the unit lookup becomes mandatory.
    ''' </summary>
    Protected Sub bus_tipoAtributo_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_tipoAtributo.seleccionar
        s_seleccionarTipoAtributo()
    End Sub

    ''' <summary>
    ''' Fills the labels from res_metadata and sets the characters the min/max filtered boxes
    ''' accept.
    ''' </summary>
    Public Sub s_inicializarControles()
        'asignar los textos de los controles
        lbl_atributo.Text = Resources.res_metadata.cat_atributo_atributo
        lbl_atributo_codigo.Text = Resources.res_metadata.cat_atributo_atributo_codigo
        lbl_esVariable.Text = Resources.res_metadata.cat_atributo_esvariable
        lbl_resaltado.Text = Resources.res_metadata.cat_atributo_resaltado
        lbl_valorMinimo.Text = Resources.res_metadata.cat_atributo_valorminimo
        ' Besides the culture's decimal separator, only the minus sign is added, so a negative
        ' value like "-2,5" can be typed in a comma culture.
        ftb_valorMinimo.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "-"
        ' Only when the separator is a comma (ValidChars ",-") does the box also get the client
        ' pulsaNumero keypress handler; in a dot culture (".-") none is attached. The maximum box
        ' below follows the same rule.
        If ftb_valorMinimo.ValidChars = ",-" Then txt_valorMinimo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id, true);"
        lbl_ValorMaximo.Text = Resources.res_metadata.cat_atributo_valormaximo
        ftb_ValorMaximo.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "-"
        If ftb_ValorMaximo.ValidChars = ",-" Then txt_ValorMaximo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id, true);"
        lbl_id_seccionAtributo.Text = Resources.res_metadata.cat_atributo_id_seccionatributo
        lbl_id_tipoAtributo.Text = Resources.res_metadata.cat_atributo_id_tipoatributo
        lbl_id_unidad.Text = Resources.res_metadata.cat_atributo_id_unidad
        lbl_nombreControl.Text = Resources.res_metadata.cat_atributo_nombrecontrol
        lbl_esObligatorio.Text = Resources.res_metadata.cat_atributo_esobligatorio

        ' The validation summary heads its list of failed required fields with the
        ' camposObligatorios message.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        'Ocultar controles de carga
        tr_nombreControl.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the base behaviour first, then three independent state checks. bol_conValidadores
    ''' becomes True only for Insertar and Duplicar, so only while editing does the esVariable click
    ''' hide the min/max fields.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        Dim bol_conValidadores As Boolean = False
        MyBase.s_cambiarEstadoControles()

        ' Vista applies the read-only "_blo" style classes and clears any display:none, so stored
        ' min/max values are shown whatever esVariable holds.
        If a_enu_estadoFormulario = enu_estadoFormulario.Vista Then
            s_ocultarControlesBusqueda()
            txt_atributo.CssClass = "txt_formulario_blo"
            txt_atributo_codigo.CssClass = "txt_formulario_blo"
            rbl_esVariable.CssClass = "rbl_blo"
            rbl_resaltado.CssClass = "rbl_blo"
            txt_valorMinimo.CssClass = "txt_numero_blo"
            txt_ValorMaximo.CssClass = "txt_numero_blo"
            bus_seccionAtributo.CssClass = "_blo"
            bus_tipoAtributo.CssClass = "_blo"
            bus_unidad.CssClass = "_blo"
            txt_nombreControl.CssClass = "txt_formulario_blo"
            rbl_esObligatorio.CssClass = "rbl_blo"
            lbl_valorMinimo.Attributes("style") = "display:"
            txt_valorMinimo.Attributes("style") = "display:"
            lbl_ValorMaximo.Attributes("style") = "display:"
            txt_ValorMaximo.Attributes("style") = "display:"

        End If

        ' Search clears the loaded values first so they do not turn into filter criteria, then
        ' shows the "from … to" range boxes and applies the "_bus" styles.
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_atributo.CssClass = "txt_formulario_bus"
            txt_atributo_codigo.CssClass = "txt_formulario_bus"
            rbl_esVariable.CssClass = "rbl_bus"
            rbl_resaltado.CssClass = "rbl_bus"
            txt_valorMinimo.CssClass = "txt_numero_bus"
            txt_ValorMaximo.CssClass = "txt_numero_bus"
            bus_seccionAtributo.CssClass = "_bus"
            bus_tipoAtributo.CssClass = "_bus"
            bus_unidad.CssClass = "_bus"
            txt_nombreControl.CssClass = "txt_formulario_bus"
            rbl_esObligatorio.CssClass = "rbl_bus"
            lbl_valorMinimo.Attributes("style") = "display:"
            txt_valorMinimo.Attributes("style") = "display:"
            lbl_ValorMaximo.Attributes("style") = "display:"
            txt_ValorMaximo.Attributes("style") = "display:"

            ' Visibility is restored here because a usage-2 section chosen earlier may have hidden
            ' these controls.
            lbl_ValorMaximo.Visible = True
            lbl_valorMinimo.Visible = True
            lbl_esVariable.Visible = True
            rbl_esVariable.Visible = True
            txt_ValorMaximo.Visible = True
            txt_valorMinimo.Visible = True

        End If

        ' Editing hides the range boxes and uses the plain style classes; the lookups get an empty
        ' class.
        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Or
           a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            lbl_ValorMaximo.Visible = True
            lbl_valorMinimo.Visible = True
            lbl_esVariable.Visible = True
            rbl_esVariable.Visible = True
            txt_ValorMaximo.Visible = True
            txt_valorMinimo.Visible = True
            s_ocultarControlesBusqueda()

            txt_atributo.CssClass = "txt_formulario"
            txt_atributo_codigo.CssClass = "txt_formulario"
            rbl_esVariable.CssClass = "rbl"
            rbl_resaltado.CssClass = "rbl"
            txt_valorMinimo.CssClass = "txt_numero"
            txt_ValorMaximo.CssClass = "txt_numero"
            bus_seccionAtributo.CssClass = ""
            bus_tipoAtributo.CssClass = ""
            bus_unidad.CssClass = ""
            txt_nombreControl.CssClass = "txt_formulario"
            rbl_esObligatorio.CssClass = "rbl"

            bol_conValidadores = True

            ' Server-side hiding makes the first render match the stored esVariable answer before
            ' any client click.
            s_esconderSegunEnlaceEsVariable()

            ' The section rule runs last, so a usage-2 section hides these fields even after the
            ' visibility was set to True above.
            s_seleccionarSeccion(bus_seccionAtributo.ValorSeleccionado)

        End If
        ' Always reinstalls the esVariable onclick: the hiding scripts when editing, the
        ' always-show scripts otherwise.
        s_esconderSegunEsVariable(bol_conValidadores)

    End Sub

    ''' <summary>
    ''' Builds one onclick holding four chained calls, one per label or box. "_0" is the client id
    ''' ASP.NET gives the first radio item, and its checked flag is what is passed.
    ''' </summary>
    Sub s_esconderSegunEsVariable(ByVal p_bol_aprobarOcultar As Boolean)
        If p_bol_aprobarOcultar = True Then
            ' The first assignment replaces any earlier onclick, such as a help-bubble handler;
            ' the next three append. Whichever of this method and establecerToolTipAyuda runs last
            ' in a request owns the click.
            rbl_esVariable.Attributes("onclick") = "javascript:esconderSegunEsVariableAtributo(document.getElementById('" + rbl_esVariable.ClientID + "_0').checked, " + "document.getElementById('" + lbl_valorMinimo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:esconderSegunEsVariableAtributo(document.getElementById('" + rbl_esVariable.ClientID + "_0').checked, " + "document.getElementById('" + txt_valorMinimo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:esconderSegunEsVariableAtributo(document.getElementById('" + rbl_esVariable.ClientID + "_0').checked, " + "document.getElementById('" + lbl_ValorMaximo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:esconderSegunEsVariableAtributo(document.getElementById('" + rbl_esVariable.ClientID + "_0').checked, " + "document.getElementById('" + txt_ValorMaximo.ClientID + "'));"
        Else
            rbl_esVariable.Attributes("onclick") = "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" + lbl_valorMinimo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" + txt_valorMinimo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" + lbl_ValorMaximo.ClientID + "'));"
            rbl_esVariable.Attributes("onclick") += "javascript:noEsconderBuscarEsVariableAtributo(document.getElementById('" + txt_ValorMaximo.ClientID + "'));"
        End If
    End Sub

    ''' <summary>
    ''' Server-side counterpart of the client script. Only "0" hides the fields; "1" or no selection
    ''' leaves the display style empty so they show.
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
    ''' Radio lists get Nothing, which clears their selection, and the lookups are reset through
    ''' their own s_limpiar.
    ''' </summary>
    Public Overloads Overrides Sub s_limpiarControles()
        txt_atributo.Text = ""
        txt_atributo_codigo.Text = ""
        rbl_esVariable.SelectedValue = Nothing
        rbl_resaltado.SelectedValue = Nothing
        txt_valorMinimo.Text = ""
        txt_ValorMaximo.Text = ""
        bus_seccionAtributo.s_limpiar()
        bus_tipoAtributo.s_limpiar()
        bus_unidad.s_limpiar()
        txt_nombreControl.Text = ""
        rbl_esObligatorio.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' After the base focus handling, client focus is placed on the attribute name box.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_atributo.ClientID)
    End Sub

    ''' <summary>
    ''' An id of 0 or less does nothing, leaving the controls and the state untouched. The record is
    ''' read with the current user, and its uid decides editability.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim dat_metadata As cat_atributo

        If p_int_idRegistro > 0 Then
            dat_metadata = New cat_atributo(p_int_idRegistro, web.f_int_usuarioActual)

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = dat_metadata.f_str_getUid
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_atributo")

            If Not m_bol_registroEditable Then
                ' For read-only records this loads the *_aux description texts, which the lookups
                ' show below in place of ids.
                dat_metadata.f_str_enlazarAuxiliares()
            End If

            'pintar datos
            txt_atributo.Text = dat_metadata.a_str_atributo
            txt_atributo_codigo.Text = dat_metadata.a_str_atributo_codigo

            ' Booleans map to the radio values "1" and "0"; s_guardarFormulario and the filter
            ' rely on the same two values.
            If dat_metadata.a_bol_esVariable Then
                rbl_esVariable.SelectedValue = "1"
            Else
                rbl_esVariable.SelectedValue = "0"
            End If


            If dat_metadata.a_bol_resaltado Then
                rbl_resaltado.SelectedValue = "1"
            Else
                rbl_resaltado.SelectedValue = "0"
            End If

            ' Applied before the min/max texts are filled. For a usage-2 section it writes "0"
            ' into them, but the stored values written next replace that while the boxes stay
            ' hidden.
            s_seleccionarSeccion(dat_metadata.a_int_id_seccionAtributo)

            'v SOLUCION A LA CONVERSION DE LOS NÚMEROS POR CULTURE INFO CON SEPARADOR DE DECENTAS "." ó "."
            txt_valorMinimo.Text = String.Format("{0:F}", dat_metadata.a_dbl_valorMinimo)

            ' "{0:F}" uses the current culture with two decimals, so 12.5 shows as "12.50" in a
            ' dot culture or "12,50" in a comma culture, matching what the filtered boxes accept.
            txt_ValorMaximo.Text = String.Format("{0:F}", dat_metadata.a_dbl_ValorMaximo)

            ' An editable record puts its id into the lookup and clears the text; a read-only one
            ' shows only the auxiliary text and sets no id.
            If m_bol_registroEditable Then
                bus_seccionAtributo.ValorSeleccionado = dat_metadata.a_int_id_seccionAtributo
                bus_seccionAtributo.a_str_texto = ""
            Else
                bus_seccionAtributo.a_str_texto = dat_metadata.a_str_seccionAtributo_aux
            End If

            If m_bol_registroEditable Then
                bus_tipoAtributo.ValorSeleccionado = dat_metadata.a_int_id_tipoAtributo
                bus_tipoAtributo.a_str_texto = ""
            Else
                bus_tipoAtributo.a_str_texto = dat_metadata.a_str_tipoAtributo_aux
            End If

            If m_bol_registroEditable Then
                bus_unidad.ValorSeleccionado = dat_metadata.a_int_id_unidad
                bus_unidad.a_str_texto = ""
            Else
                bus_unidad.a_str_texto = dat_metadata.a_str_unidad_aux
            End If

            txt_nombreControl.Text = dat_metadata.a_str_nombreControl

            If dat_metadata.a_bol_esObligatorio Then
                rbl_esObligatorio.SelectedValue = "1"
            Else
                rbl_esObligatorio.SelectedValue = "0"
            End If

            ' This branch runs only with an id above 0, so the first test cannot pass here. Edit
            ' permission leads to Insertar, which also serves for editing an existing record
            ' because saving then takes the update path; otherwise the state is Vista.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Vista
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Vista
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts from the record for a_int_idRegistroSeleccionado, which is 0 for a new one, and
    ''' copies into it only the fields the user actually filled.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim dat_metadata As New cat_atributo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_error As String = ""

        dat_metadata.a_str_atributo = txt_atributo.Text
        dat_metadata.a_str_atributo_codigo = txt_atributo_codigo.Text

        ' Comparing with Nothing in VB treats it as "", so an unselected list leaves the loaded
        ' value. "1" converts to True and "0" to False.
        If rbl_esVariable.SelectedValue <> Nothing Then
            dat_metadata.a_bol_esVariable = rbl_esVariable.SelectedValue
        End If

        If rbl_resaltado.SelectedValue <> Nothing Then
            dat_metadata.a_bol_resaltado = rbl_resaltado.SelectedValue
        End If

        ' The text converts to Double with the current culture, so "12,50" becomes 12.5 in a comma
        ' culture. Text that is not numeric throws an InvalidCastException.
        If txt_valorMinimo.Text <> "" Then
            dat_metadata.a_dbl_valorMinimo = txt_valorMinimo.Text
        End If

        If txt_ValorMaximo.Text <> "" Then
            dat_metadata.a_dbl_ValorMaximo = txt_ValorMaximo.Text
        End If

        ' A lookup value of -1 means nothing is selected, and the record keeps its loaded id.
        If bus_seccionAtributo.ValorSeleccionado <> -1 Then
            dat_metadata.a_int_id_seccionAtributo = bus_seccionAtributo.ValorSeleccionado
        End If

        If bus_tipoAtributo.ValorSeleccionado <> -1 Then
            dat_metadata.a_int_id_tipoAtributo = bus_tipoAtributo.ValorSeleccionado
        End If

        If bus_unidad.ValorSeleccionado <> -1 Then
            dat_metadata.a_int_id_unidad = bus_unidad.ValorSeleccionado
        End If

        dat_metadata.a_str_nombreControl = txt_nombreControl.Text

        If rbl_esObligatorio.SelectedValue <> Nothing Then
            dat_metadata.a_bol_esObligatorio = rbl_esObligatorio.SelectedValue
        End If

        ' Id 0 inserts using the license and current company; any other id updates. When
        ' duplicating, the follow-up copies run only if the insert returned no error.
        If a_int_idRegistroSeleccionado = 0 Then
            str_error = dat_metadata.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

            If str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                ' Only type ids 4, 9 or 10 copy their option rows from the source record
                ' a_int_idRegistroDuplicar to the new id.
                If dat_metadata.a_int_id_tipoAtributo = 4 Or dat_metadata.a_int_id_tipoAtributo = 9 Or dat_metadata.a_int_id_tipoAtributo = 10 Then
                    str_error += equ_opcionAtributo.f_str_duplicarOpcionesAtributoXAtributo(a_int_idRegistroDuplicar, dat_metadata.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("equ_opcionAtributo"))
                End If

                ' Errors from each step are appended, so one failure message can combine several
                ' texts.
                str_error += Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_atributo", a_int_idRegistroDuplicar, dat_metadata.a_int_id,
                                                               web.f_int_usuarioActual(), web.f_str_empresaActual("cat_atributo"), web.f_str_licencia(True))
            End If

        Else
            str_error = dat_metadata.f_strActualizar(Nothing)
        End If

        ' Any error text aborts the save with errorGuardar as prefix, and imbGuardar_Click then
        ' skips the grid refresh.
        If str_error <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + str_error)
        End If

        ' After an insert the new id differs, so it is stored and the controls are restyled; an
        ' update keeps the same id and skips this.
        If a_int_idRegistroSeleccionado <> dat_metadata.a_int_id Then
            a_int_idRegistroSeleccionado = dat_metadata.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so every set criterion can be appended with " and "; empty fields,
    ''' unselected lists and -1 lookups add nothing.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"
        If txt_atributo.Text <> "" Then
            ' Single quotes are doubled inside the LIKE text, so O'Neil becomes "[atributo] like
            ' '%O''Neil%'".
            str_filtro += " and [atributo] like '%" & Replace(txt_atributo.Text, "'", "''") & "%'"
        End If

        If txt_atributo_codigo.Text <> "" Then
            str_filtro += " and [atributo_codigo] like '%" & Replace(txt_atributo_codigo.Text, "'", "''") & "%'"
        End If

        ' Radio values are appended as is, giving "[esVariable] = 1" or "= 0".
        If rbl_esVariable.SelectedValue <> "" Then
            str_filtro += " and [esVariable] = " & rbl_esVariable.SelectedValue
        End If

        If rbl_resaltado.SelectedValue <> "" Then
            str_filtro += " and [resaltado] = " & rbl_resaltado.SelectedValue
        End If

        ' The main box is the lower bound and the _bus box the upper bound. Values are parsed with
        ' the current culture and written invariant: "3,5" in a comma culture yields
        ' "[valorMinimo] >= 3.5". Text that is not numeric is skipped.
        If IsNumeric(txt_valorMinimo.Text) Then
            str_filtro += " and [valorMinimo] >= " & CDbl(txt_valorMinimo.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If IsNumeric(txt_valorMinimo_bus.Text) Then
            str_filtro += " and [valorMinimo] <= " & CDbl(txt_valorMinimo_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If IsNumeric(txt_ValorMaximo.Text) Then
            str_filtro += " and [ValorMaximo] >= " & CDbl(txt_ValorMaximo.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If IsNumeric(txt_ValorMaximo_bus.Text) Then
            str_filtro += " and [ValorMaximo] <= " & CDbl(txt_ValorMaximo_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If bus_seccionAtributo.ValorSeleccionado <> -1 Then
            str_filtro += " and [id_seccionAtributo] =" & bus_seccionAtributo.ValorSeleccionado
        End If

        If bus_tipoAtributo.ValorSeleccionado <> -1 Then
            str_filtro += " and [id_tipoAtributo] =" & bus_tipoAtributo.ValorSeleccionado
        End If

        If bus_unidad.ValorSeleccionado <> -1 Then
            str_filtro += " and [id_unidad] =" & bus_unidad.ValorSeleccionado
        End If

        If txt_nombreControl.Text <> "" Then
            str_filtro += " and [nombreControl] like '%" & Replace(txt_nombreControl.Text, "'", "''") & "%'"
        End If

        If rbl_esObligatorio.SelectedValue <> "" Then
            str_filtro += " and [esObligatorio] = " & rbl_esObligatorio.SelectedValue
        End If

        Return str_filtro
    End Function

#Region "Establecer-quitar tooltips"
    ''' <summary>
    ''' Each handler shows the bubble with the resource text, placed inside a single-quoted script
    ''' string. Text boxes hide it on blur or keypress. The lookups get their text through
    ''' textoBocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_atributo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo & "')")
        txt_atributo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo & "')")
        txt_atributo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_atributo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_atributo_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo_codigo & "')")
        txt_atributo_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_atributo_codigo & "')")
        txt_atributo_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_atributo_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        ' Attributes.Add overwrites the key, so this onclick replaces the hiding script from
        ' s_esconderSegunEsVariable until that method runs again.
        rbl_esVariable.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esvariable & "')")
        rbl_esVariable.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esvariable & "')")
        ' While the pointer is over the list, document.onmousedown is cleared; on leaving, it is
        ' set back to ocultar_bocadillo.
        rbl_esVariable.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esVariable.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        rbl_resaltado.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_resaltado & "')")
        rbl_resaltado.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_resaltado & "')")
        rbl_resaltado.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_resaltado.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        txt_valorMinimo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valorminimo & "')")
        txt_valorMinimo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valorminimo & "')")
        txt_valorMinimo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        ' In a comma culture this onkeypress takes the place of the pulsaNumero handler set in
        ' s_inicializarControles; the maximum box below behaves the same.
        txt_valorMinimo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_ValorMaximo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valormaximo & "')")
        txt_ValorMaximo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_valormaximo & "')")
        txt_ValorMaximo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_ValorMaximo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        bus_seccionAtributo.textoBocadillo = Resources.res_campoAyuda.cat_atributo_id_seccionatributo
        bus_tipoAtributo.textoBocadillo = Resources.res_campoAyuda.cat_atributo_id_tipoatributo
        bus_unidad.textoBocadillo = Resources.res_campoAyuda.cat_atributo_id_unidad
        txt_nombreControl.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_nombrecontrol & "')")
        txt_nombreControl.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_nombrecontrol & "')")
        txt_nombreControl.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_nombreControl.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        rbl_esObligatorio.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esobligatorio & "')")
        rbl_esObligatorio.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_atributo_esobligatorio & "')")
        rbl_esObligatorio.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esObligatorio.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

    End Sub

    ''' <summary>
    ''' Only onclick and onfocus are emptied; the blur, keypress and mouseover/out handlers stay.
    ''' Emptying the esVariable onclick also drops its hiding script.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_atributo.Attributes.Add("onclick", "")
        txt_atributo.Attributes.Add("onfocus", "")
        txt_atributo_codigo.Attributes.Add("onclick", "")
        txt_atributo_codigo.Attributes.Add("onfocus", "")
        rbl_esVariable.Attributes.Add("onclick", "")
        rbl_esVariable.Attributes.Add("onfocus", "")
        rbl_resaltado.Attributes.Add("onclick", "")
        rbl_resaltado.Attributes.Add("onfocus", "")
        txt_valorMinimo.Attributes.Add("onclick", "")
        txt_valorMinimo.Attributes.Add("onfocus", "")
        txt_ValorMaximo.Attributes.Add("onclick", "")
        txt_ValorMaximo.Attributes.Add("onfocus", "")
        bus_seccionAtributo.textoBocadillo = ""
        bus_tipoAtributo.textoBocadillo = ""
        bus_unidad.textoBocadillo = ""
        txt_nombreControl.Attributes.Add("onclick", "")
        txt_nombreControl.Attributes.Add("onfocus", "")
        rbl_esObligatorio.Attributes.Add("onclick", "")
        rbl_esObligatorio.Attributes.Add("onfocus", "")

    End Sub
#End Region

#Region "Otros métodos"
    ''' <summary>
    ''' Shows the "from … to" labels and the upper-bound boxes that f_str_obtenerFiltro reads, and
    ''' sets a_bol_postBack to False on the type lookup.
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

        bus_tipoAtributo.a_bol_postBack = False

    End Sub


    ''' <summary>
    ''' Reverses s_mostrarControlesBusqueda and sets a_bol_postBack back to True on the type lookup.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_valorMinimo_busDesde.Visible = False
        lbl_valorMinimo_busA.Visible = False
        txt_valorMinimo_bus.Visible = False

        lbl_ValorMaximo_busDesde.Visible = False
        lbl_ValorMaximo_busA.Visible = False
        txt_ValorMaximo_bus.Visible = False

        bus_tipoAtributo.a_bol_postBack = True

    End Sub

    ''' <summary>
    ''' Loads the chosen type with -1 as second argument. Type id 2 makes the unit mandatory in the
    ''' "form" validation group and rebinds it; any other type drops both.
    ''' </summary>
    Private Sub s_seleccionarTipoAtributo()

        Dim dat_tipoAtributo As equ_tipoAtributo

        dat_tipoAtributo = New equ_tipoAtributo(bus_tipoAtributo.ValorSeleccionado, -1)

        If dat_tipoAtributo.a_int_id = 2 Then
            bus_unidad.a_bln_obligatorio = True
            bus_unidad.a_str_grupoValidacion = "form"
            bus_unidad.s_enlazar()
        Else
            bus_unidad.a_bln_obligatorio = False
            bus_unidad.a_str_grupoValidacion = ""
        End If

    End Sub


    ''' <summary>
    ''' A section choice changes the fields only while editing; in search or view it has no effect.
    ''' </summary>
    Protected Sub bus_seccionAtributo_seleccionar(sender As Object, e As EventArgs) Handles bus_seccionAtributo.seleccionar

        If a_enu_estadoFormulario = enu_estadoFormulario.Insertar Or
           a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_seleccionarSeccion(bus_seccionAtributo.ValorSeleccionado)
        End If
    End Sub

    ''' <summary>
    ''' Reads the section for the current company and shows or hides the esVariable and min/max
    ''' controls along with the esVariable required validator.
    ''' </summary>
    Private Sub s_seleccionarSeccion(ByVal t_int_id As Integer)

        Dim dat_seccionAtributo As cat_seccionAtributo
        dat_seccionAtributo = New cat_seccionAtributo(t_int_id, web.f_str_empresaActual)

        ' The fields are hidden, the validator is disabled, and "0" is forced into both values and
        ' esVariable, so the saved record holds 0, 0 and False. The other branch only shows the
        ' controls again and restores no values.
        If dat_seccionAtributo.a_int_id_usoSeccionAtributo = 2 Then   'Revisa el uso de si es para Cuadrícula asi para ocultar esos campos para el conterol Cuadricula.
            lbl_ValorMaximo.Visible = False
            lbl_valorMinimo.Visible = False
            lbl_esVariable.Visible = False
            rbl_esVariable.Visible = False
            rfv_esVariable.Visible = False
            rfv_esVariable.Enabled = False
            txt_ValorMaximo.Visible = False
            txt_valorMinimo.Visible = False
            txt_valorMinimo.Text = "0"
            txt_ValorMaximo.Text = "0"
            rbl_esVariable.SelectedValue = "0"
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
