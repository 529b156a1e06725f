' Edits, displays and searches a single commission record through one set of form controls, with
' the form state held by the base class in a_enu_estadoFormulario. s_enlazar loads a record by id
' into the controls and picks the state. s_cambiarEstadoControles then styles the controls for
' that state and shows or hides the upper-bound search boxes. The save button writes the record
' through s_guardarFormulario in Nuevo or Dúplica. In ParaBuscar it instead passes the WHERE text
' from f_str_obtenerFiltro to listeners of OnActualizaGrilla. a_int_idRegistroSeleccionado,
' a_str_uid and m_bol_registroEditable link loading, saving and state changes, and the help
' checkbox adds or removes the client-side help bubbles.
Imports website.samm_web
Imports samm_logica
Imports capadatos

Imports System.Web.UI
Imports System.Web.UI.WebControls


Namespace samm_componentes
Partial Class controles_seg_com_comision
    Inherits formularioASCX
    ''' <summary>
    ''' Set only in s_enlazar, from the record's uid. When True, the lookup controls receive ids and
    ''' the form may enter Nuevo. When False, the lookups show the auxiliary display names instead
    ''' and the form is forced to Consulta. As a plain instance field it starts as False on every
    ''' request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Métodos de inicialización"
    ''' <summary>
    ''' Labels and client handlers are set up on the first request only, not again on postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
#End Region

#Region "Métodos y campos para el funcionamiento de la página"
    ''' <summary>
    ''' One button serves two roles, chosen by the form state. In Consulta or any other state
    ''' nothing happens.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imbGuardar.Click
        If (a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Or a_enu_estadoFormulario = enu_estadoFormulario.Dúplica) Then
            ' s_guardarFormulario throws when the data layer returns a validation code, so in that
            ' case neither the grid event nor the panel refresh below runs.
            s_guardarFormulario()
            ' The "guardarRegistro" command carries an empty argument. Listeners tell a save from
            ' a search by the command name.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.ParaBuscar) Then
            ' The argument is the filter text built from the current control values, for example
            ' "1=1 and [comision] like '%abc%'".
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Help is switched per postback: checking adds the bubble handlers and help texts, and
    ''' unchecking removes the click and focus ones.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Sets captions from the metadata resources and prepares the three decimal text boxes so they
    ''' accept the current culture's currency decimal separator. For example, under es-ES the
    ''' separator is ",", so pulsaNumero is also wired to keypress. Under en-US it is "." and no
    ''' handler is added. txt_nivelNegocio gets no separator because it holds an integer.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_comision.Text = Resources.res_metadata.com_comision_comision
        lbl_comision_codigo.Text = Resources.res_metadata.com_comision_comision_codigo
        lbl_descuentoMaximo.Text = Resources.res_metadata.com_comision_descuentomaximo
        ftb_descuentoMaximo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' The same comma test is repeated in establecerToolTipAyuda, which rewrites onkeypress and
        ' must keep pulsaNumero on these fields.
        If ftb_descuentoMaximo.ValidChars = "," Then
            txt_descuentoMaximo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_descuentoMinimo.Text = Resources.res_metadata.com_comision_descuentominimo
        ftb_descuentoMinimo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_descuentoMinimo.ValidChars = "," Then
            txt_descuentoMinimo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_id_cargo.Text = Resources.res_metadata.com_comision_id_cargo
        lbl_id_subTipoCatalogo.Text = Resources.res_metadata.com_comision_id_subtipocatalogo
        lbl_costear.Text = Resources.res_metadata.com_comision_costear
        lbl_nivelNegocio.Text = Resources.res_metadata.com_comision_nivelnegocio
        lbl_porc_comision.Text = Resources.res_metadata.com_comision_porc_comision
        ftb_porc_comision.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_porc_comision.ValidChars = "," Then
            txt_porc_comision.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_id_condicion.Text = Resources.res_metadata.com_comision_id_condicion
        lbl_id_opcionCondicion.Text = Resources.res_metadata.com_comision_id_opcioncondicion
        lbl_id_zona.Text = Resources.res_metadata.com_comision_id_zona
        ' Header shown above the list of validation messages for required fields.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Runs the base logic first, then gives each input a CSS class by state. Consulta uses the
    ''' "_blo" suffix, ParaBuscar uses "_bus", and Nuevo or Dúplica use no suffix. The three checks
    ''' are separate Ifs, but the states exclude each other, so at most one block runs. Any other
    ''' state leaves the classes as the base set them.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If (a_enu_estadoFormulario = enu_estadoFormulario.Consulta) Then

            s_ocultarControlesBusqueda()
            txt_comision.CssClass = "txt_formulario_blo"
                txt_comision_codigo.CssClass = "txt_formulario_blo"
                txt_descuentoMaximo.CssClass = "txt_numero_blo"
                txt_descuentoMinimo.CssClass = "txt_numero_blo"
                bus_cargo.CssClass = "_blo"
                bus_subTipoCatalogo.CssClass = "_blo"
            rbl_costear.CssClass = "rbl_blo"
                txt_nivelNegocio.CssClass = "txt_entero_blo"
                txt_porc_comision.CssClass = "txt_numero_blo"
                bus_condicion.CssClass = "_blo"
                bus_opcionCondicion.CssClass = "_blo"
                bus_zona.CssClass = "_blo"
            End If

        If (a_enu_estadoFormulario = enu_estadoFormulario.ParaBuscar) Then
            ' The controls are emptied before search mode so the values of a loaded record do not
            ' turn into filter criteria.
            s_limpiarControles()
            ' Search mode adds the "a" upper-bound boxes. The main numeric boxes then act as lower
            ' bounds in f_str_obtenerFiltro.
            s_mostrarControlesBusqueda()
            txt_comision.CssClass = "txt_formulario_bus"
                txt_comision_codigo.CssClass = "txt_formulario_bus"
                txt_descuentoMaximo.CssClass = "txt_numero_bus"
                txt_descuentoMinimo.CssClass = "txt_numero_bus"
                bus_cargo.CssClass = "_bus"
                bus_subTipoCatalogo.CssClass = "_bus"
            rbl_costear.CssClass = "rbl_bus"
                txt_nivelNegocio.CssClass = "txt_entero_bus"
                txt_porc_comision.CssClass = "txt_numero_bus"
                bus_condicion.CssClass = "_bus"
                bus_opcionCondicion.CssClass = "_bus"
                bus_zona.CssClass = "_bus"
        End If

        If ((a_enu_estadoFormulario = enu_estadoFormulario.Nuevo) Or (a_enu_estadoFormulario = enu_estadoFormulario.Dúplica)) Then
            ' Editing hides the range boxes, since a record holds one value per field.
            s_ocultarControlesBusqueda()
            txt_comision.CssClass = "txt_formulario"
                txt_comision_codigo.CssClass = "txt_formulario"
                txt_descuentoMaximo.CssClass = "txt_numero"
                txt_descuentoMinimo.CssClass = "txt_numero"
                bus_cargo.CssClass = ""
                bus_subTipoCatalogo.CssClass = ""
            rbl_costear.CssClass = "rbl"
                txt_nivelNegocio.CssClass = "txt_entero"
                txt_porc_comision.CssClass = "txt_numero"
                bus_condicion.CssClass = ""
                bus_opcionCondicion.CssClass = ""
                bus_zona.CssClass = ""
            End If
        End Sub

    ''' <summary>
    ''' Empties every edit input. Lookup controls are reset with s_limpiar, which lets their
    ''' ValorSeleccionado be checked against -1 in s_guardarFormulario and f_str_obtenerFiltro.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()


        txt_comision.Text = ""
            txt_comision_codigo.Text = ""
            txt_descuentoMaximo.Text = ""
            txt_descuentoMinimo.Text = ""
            bus_cargo.s_limpiar()
            bus_subTipoCatalogo.s_limpiar()
        ' Setting SelectedValue to Nothing clears the list selection. SelectedValue then reads as
        ' "", so f_str_obtenerFiltro adds no costear clause.
        rbl_costear.SelectedValue = Nothing
            txt_nivelNegocio.Text = ""
            txt_porc_comision.Text = ""
            bus_condicion.s_limpiar()
            bus_opcionCondicion.s_limpiar()
            bus_zona.s_limpiar()
    End Sub

    ''' <summary>
    ''' After the base focus logic, asks for focus on txt_comision by its client id, so the first
    ''' field is active.
    ''' </summary>
    Public Overrides Sub Focus()

        MyBase.Focus()
        SetFocus(txt_comision.ClientID)
    End Sub

    ''' <summary>
    ''' Loads the record with id p_int_idRegistro into the controls and chooses between Nuevo and
    ''' Consulta. An id of zero or less does nothing and leaves the controls and state unchanged.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If (p_int_idRegistro > 0) Then
            ' The data object is built from the id and the current user, and its values are read
            ' from it below.
            Dim objcom_comision As New capadatos.samm_datos.com_comision(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objcom_comision.f_str_getUid

            ' Editability is decided per record, from its uid and the table name "com_comision".
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "com_comision")

            If (Not m_bol_registroEditable) Then
                ' Auxiliary display names are loaded only for read-only records, because only
                ' those show names in the lookup controls.
                objcom_comision.f_str_enlazarAuxiliares()
            End If

            txt_comision.Text = objcom_comision.a_str_comision
            txt_comision_codigo.Text = objcom_comision.a_str_comision_codigo
            ' "{0:F}" writes fixed-point text in the current culture's format. For example, 12.5
            ' becomes "12.50" under en-US and "12,50" under es-ES, which matches the separator
            ' that CDbl reads back on save.
            txt_descuentoMaximo.Text = String.Format("{0:F}", objcom_comision.a_dbl_descuentoMaximo)
            txt_descuentoMinimo.Text = String.Format("{0:F}", objcom_comision.a_dbl_descuentoMinimo)
            If (m_bol_registroEditable) Then
                ' Editable records select the lookup by id and clear its free text. The same
                ' pattern repeats for every lookup below.
                bus_cargo.ValorSeleccionado = objcom_comision.a_int_id_cargo
                bus_cargo.a_str_texto = ""
            Else
                bus_cargo.a_str_texto = objcom_comision.a_str_cargo_aux
            End If

            If (m_bol_registroEditable) Then
                bus_subTipoCatalogo.ValorSeleccionado = objcom_comision.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = objcom_comision.a_str_subTipoCatalogo_aux
            End If

            If (objcom_comision.a_bol_costear) Then
                ' "1" and "0" are read back by CBool in s_guardarFormulario. VB converts the
                ' numeric strings "1" to True and "0" to False.
                rbl_costear.SelectedValue = "1"
            Else
                rbl_costear.SelectedValue = "0"
            End If

            txt_nivelNegocio.Text = CStr(objcom_comision.a_int_nivelnegocio)
            txt_porc_comision.Text = String.Format("{0:F}", objcom_comision.a_dbl_porc_comision)
            If (m_bol_registroEditable) Then
                bus_condicion.ValorSeleccionado = objcom_comision.a_int_id_condicion
                bus_condicion.a_str_texto = ""
            Else
                bus_condicion.a_str_texto = objcom_comision.a_str_condicion_aux
            End If

            If (m_bol_registroEditable) Then
                bus_opcionCondicion.ValorSeleccionado = objcom_comision.a_int_id_opcionCondicion
                bus_opcionCondicion.a_str_texto = ""
            Else
                bus_opcionCondicion.a_str_texto = objcom_comision.a_str_opcionCondicion_aux
            End If

            If (m_bol_registroEditable) Then
                bus_zona.ValorSeleccionado = objcom_comision.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = objcom_comision.a_str_zona_aux
            End If

            If (m_bol_registroEditable) Then
                ' The id was set above to p_int_idRegistro, which is above zero here. The choice
                ' therefore rests on a_bln_puedeEditar: Nuevo lets an existing record be edited,
                ' and Consulta locks it.
                If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) OrElse (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a data object for the selected id, where 0 means a new record, and copies the control
    ''' values into it. An empty text box or a lookup at -1 leaves the object's own value in place.
    ''' On success, the control remembers the saved record's id.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim objcom_comision As New capadatos.samm_datos.com_comision(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_codigoValidacion As String = ""
        objcom_comision.a_str_comision = txt_comision.Text
        objcom_comision.a_str_comision_codigo = txt_comision_codigo.Text
        If (txt_descuentoMaximo.Text <> "") Then
            ' CDbl parses with the current culture, so "12,5" under es-ES gives 12.5. Text that is
            ' not a number makes CDbl throw before anything is saved.
            objcom_comision.a_dbl_descuentoMaximo = CDbl(txt_descuentoMaximo.Text)
        End If
        If (txt_descuentoMinimo.Text <> "") Then
            objcom_comision.a_dbl_descuentoMinimo = CDbl(txt_descuentoMinimo.Text)
        End If
        ' -1 is the lookup's "nothing selected" value, so the object's own id stays in place.
        If (Not bus_cargo.ValorSeleccionado = -1) Then
            objcom_comision.a_int_id_cargo = bus_cargo.ValorSeleccionado
        End If
        If (Not bus_subTipoCatalogo.ValorSeleccionado = -1) Then
            objcom_comision.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If
        ' In VB, comparing a String with Nothing treats Nothing as "". This test is therefore true
        ' only when an option is selected.
        If (rbl_costear.SelectedValue <> Nothing) Then
            objcom_comision.a_bol_costear = CBool(rbl_costear.SelectedValue)
        End If
        If (txt_nivelNegocio.Text <> "") Then
            objcom_comision.a_int_nivelnegocio = CInt(txt_nivelNegocio.Text)
        End If
        If (txt_porc_comision.Text <> "") Then
            objcom_comision.a_dbl_porc_comision = CDbl(txt_porc_comision.Text)
        End If
        If (Not bus_condicion.ValorSeleccionado = -1) Then
            objcom_comision.a_int_id_condicion = bus_condicion.ValorSeleccionado
        End If
        If (Not bus_opcionCondicion.ValorSeleccionado = -1) Then
            objcom_comision.a_int_id_opcionCondicion = bus_opcionCondicion.ValorSeleccionado
        End If
        If (Not bus_zona.ValorSeleccionado = -1) Then
            objcom_comision.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        ' A zero id means the record is inserted with the licence and current company. Any other
        ' id means the existing record is updated.
        If (a_int_idRegistroSeleccionado = 0) Then
            str_codigoValidacion = objcom_comision.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' The rows in intermediate tables are copied from a_int_idRegistroDuplicar to the new
            ' id only in Dúplica, and only when the insert returned no validation code.
            If str_codigoValidacion = "" AndAlso (Me.a_enu_estadoFormulario = enu_estadoFormulario.Dúplica) Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("com_comision", Me.a_int_idRegistroDuplicar, objcom_comision.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("com_comision"), web.f_str_licencia(True))
            End If
        Else
            str_codigoValidacion = objcom_comision.f_strActualizar(Nothing)
        End If
        ' A non-empty code is the data layer's validation message. It is appended to the resource
        ' prefix and raised, so the caller skips the grid refresh.
        If (str_codigoValidacion <> "") Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_codigoValidacion)
        End If
        ' After an insert the object's id differs from the selected id. For example, 0 becomes 57,
        ' so the next save updates record 57 instead of inserting again. The control state is
        ' reapplied for the new id.
        If (Me.a_int_idRegistroSeleccionado <> objcom_comision.a_int_id) Then
            Me.a_int_idRegistroSeleccionado = objcom_comision.a_int_id
            Me.s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Builds a WHERE-clause text that starts with "1=1", so every criterion can be appended as "
    ''' and ...". Text fields become LIKE matches with single quotes doubled, so "a'b" gives
    ''' "[comision] like '%a''b%'". Lookups become equality tests unless they are -1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_return As String = "1=1"
            If (txt_comision.Text <> "") Then
                str_return += " and [comision] like '%" & txt_comision.Text.Replace("'", "''") & "%'"
            End If
            If (txt_comision_codigo.Text <> "") Then
                str_return += " and [comision_codigo] like '%" & txt_comision_codigo.Text.Replace("'", "''") & "%'"
            End If
            ' Each numeric field has a range: the main box is the lower bound and its _bus box is
            ' the upper bound. Values are checked and parsed in the current culture, then written
            ' in invariant culture. For example, "12,5" under es-ES becomes ">= 12.5". Text that
            ' IsNumeric rejects adds no clause.
            If (txt_descuentoMaximo.Text <> "" AndAlso IsNumeric(txt_descuentoMaximo.Text)) Then
                str_return += " and [descuentoMaximo] >= " & CDbl(txt_descuentoMaximo.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If (txt_descuentoMaximo_bus.Text <> "" AndAlso IsNumeric(txt_descuentoMaximo_bus.Text)) Then
                str_return += " and [descuentoMaximo] <= " & CDbl(txt_descuentoMaximo_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If (txt_descuentoMinimo.Text <> "" AndAlso IsNumeric(txt_descuentoMinimo.Text)) Then
                str_return += " and [descuentoMinimo] >= " & CDbl(txt_descuentoMinimo.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If (txt_descuentoMinimo_bus.Text <> "" AndAlso IsNumeric(txt_descuentoMinimo_bus.Text)) Then
                str_return += " and [descuentoMinimo] <= " & CDbl(txt_descuentoMinimo_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If (Not bus_cargo.ValorSeleccionado = -1) Then
                str_return += " and [id_cargo] =" & bus_cargo.ValorSeleccionado
            End If
            If (Not bus_subTipoCatalogo.ValorSeleccionado = -1) Then
                str_return += " and [id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
            End If
            ' SelectedValue is "1" or "0" from the list, so it is appended directly as a number.
            If (rbl_costear.SelectedValue <> "") Then
                str_return += " and [costear] = " & rbl_costear.SelectedValue
            End If
            If (txt_nivelNegocio.Text <> "" AndAlso IsNumeric(txt_nivelNegocio.Text)) Then
                ' Unlike the decimal fields, nivelNegocio is appended as the typed text, without
                ' reparsing.
                str_return += " and [nivelNegocio] >= " & txt_nivelNegocio.Text
            End If
            If (txt_nivelNegocio_bus.Text <> "" AndAlso IsNumeric(txt_nivelNegocio_bus.Text)) Then
                str_return += " and [nivelNegocio] <= " & txt_nivelNegocio_bus.Text
            End If
            If (txt_porc_comision.Text <> "" AndAlso IsNumeric(txt_porc_comision.Text)) Then
                str_return += " and [porc_comision] >= " & CDbl(txt_porc_comision.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If (txt_porc_comision_bus.Text <> "" AndAlso IsNumeric(txt_porc_comision_bus.Text)) Then
                str_return += " and [porc_comision] <= " & CDbl(txt_porc_comision_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If (Not bus_condicion.ValorSeleccionado = -1) Then
                str_return += " and [id_condicion] =" & bus_condicion.ValorSeleccionado
            End If
            If (Not bus_opcionCondicion.ValorSeleccionado = -1) Then
                str_return += " and [id_opcionCondicion] =" & bus_opcionCondicion.ValorSeleccionado
            End If
            If (Not bus_zona.ValorSeleccionado = -1) Then
                str_return += " and [id_zona] =" & bus_zona.ValorSeleccionado
            End If
        Return str_return
    End Function

    ''' <summary>
    ''' Wires the help bubbles on the client. Click or focus shows s_mostrarBocadillo with the
    ''' field's help text placed inside a single-quoted script string, and blur or keypress hides
    ''' 'tbl_bocadillo'. Lookup controls take the help text through textoBocadillo instead of
    ''' attributes.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
            txt_comision.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision + "')")
            txt_comision.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision + "')")
            txt_comision.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
            txt_comision.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
            txt_comision_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision_codigo + "')")
            txt_comision_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision_codigo + "')")
            txt_comision_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
            txt_comision_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
            txt_descuentoMaximo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentomaximo + "')")
            txt_descuentoMaximo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentomaximo + "')")
            txt_descuentoMaximo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
            ' Attributes.Add replaces the onkeypress value, so the pulsaNumero handler set in
            ' s_inicializarControles is written again after ocultar on these fields.
            txt_descuentoMaximo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');" + If(ftb_descuentoMaximo.ValidChars = ",", "pulsaNumero(event,this.id);", ""))
            txt_descuentoMinimo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentominimo + "')")
            txt_descuentoMinimo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentominimo + "')")
            txt_descuentoMinimo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
            txt_descuentoMinimo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');" + If(ftb_descuentoMinimo.ValidChars = ",", "pulsaNumero(event,this.id);", ""))
            bus_cargo.textoBocadillo = Resources.res_campoAyuda.com_comision_id_cargo
            bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.com_comision_id_subtipocatalogo
            rbl_costear.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_costear + "')")
            rbl_costear.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_costear + "')")
            ' While the pointer is over the radio list, document.onmousedown is cleared. Leaving
            ' the list sets it back to ocultar_bocadillo.
            rbl_costear.Attributes.Add("onmouseover", "document.onmousedown = null;")
            rbl_costear.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
            txt_nivelNegocio.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_nivelnegocio + "')")
            txt_nivelNegocio.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_nivelnegocio + "')")
            txt_nivelNegocio.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
            txt_nivelNegocio.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
            txt_porc_comision.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_porc_comision + "')")
            txt_porc_comision.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_porc_comision + "')")
            txt_porc_comision.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
            txt_porc_comision.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');" + If(ftb_porc_comision.ValidChars = ",", "pulsaNumero(event,this.id);", ""))
            bus_condicion.textoBocadillo = Resources.res_campoAyuda.com_comision_id_condicion
            bus_opcionCondicion.textoBocadillo = Resources.res_campoAyuda.com_comision_id_opcioncondicion
            bus_zona.textoBocadillo = Resources.res_campoAyuda.com_comision_id_zona
    End Sub

    ''' <summary>
    ''' Removes only the show handlers (onclick and onfocus) and the lookup help texts. The onblur
    ''' and onkeypress handlers stay, so pulsaNumero keeps working on the decimal fields, and the
    ''' radio list keeps its mouseover and mouseout handlers.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
            txt_comision.Attributes.Add("onclick", "")
            txt_comision.Attributes.Add("onfocus", "")
            txt_comision_codigo.Attributes.Add("onclick", "")
            txt_comision_codigo.Attributes.Add("onfocus", "")
            txt_descuentoMaximo.Attributes.Add("onclick", "")
            txt_descuentoMaximo.Attributes.Add("onfocus", "")
            txt_descuentoMinimo.Attributes.Add("onclick", "")
            txt_descuentoMinimo.Attributes.Add("onfocus", "")
            bus_cargo.textoBocadillo = ""
            bus_subTipoCatalogo.textoBocadillo = ""
            rbl_costear.Attributes.Add("onclick", "")
            rbl_costear.Attributes.Add("onfocus", "")
            txt_nivelNegocio.Attributes.Add("onclick", "")
            txt_nivelNegocio.Attributes.Add("onfocus", "")
            txt_porc_comision.Attributes.Add("onclick", "")
            txt_porc_comision.Attributes.Add("onfocus", "")
            bus_condicion.textoBocadillo = ""
            bus_opcionCondicion.textoBocadillo = ""
            bus_zona.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Shows the "desde"/"a" labels and the upper-bound boxes for the four numeric fields, whose
    ''' values f_str_obtenerFiltro reads as "&lt;=" limits. It is called only when entering
    ''' ParaBuscar.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
            lbl_descuentoMaximo_busDesde.Text = Resources.res_controles.desde
            lbl_descuentoMaximo_busA.Text = Resources.res_controles.a
            lbl_descuentoMaximo_busDesde.Visible = True
            lbl_descuentoMaximo_busA.Visible = True
            txt_descuentoMaximo_bus.Visible = True
            lbl_descuentoMinimo_busDesde.Text = Resources.res_controles.desde
            lbl_descuentoMinimo_busA.Text = Resources.res_controles.a
            lbl_descuentoMinimo_busDesde.Visible = True
            lbl_descuentoMinimo_busA.Visible = True
            txt_descuentoMinimo_bus.Visible = True
            lbl_nivelNegocio_busDesde.Text = Resources.res_controles.desde
            lbl_nivelNegocio_busA.Text = Resources.res_controles.a
            lbl_nivelNegocio_busDesde.Visible = True
            lbl_nivelNegocio_busA.Visible = True
            txt_nivelNegocio_bus.Visible = True
            lbl_porc_comision_busDesde.Text = Resources.res_controles.desde
            lbl_porc_comision_busA.Text = Resources.res_controles.a
            lbl_porc_comision_busDesde.Visible = True
            lbl_porc_comision_busA.Visible = True
            txt_porc_comision_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the same range controls. It is called for Consulta and for Nuevo or Dúplica.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
            lbl_descuentoMaximo_busDesde.Visible = False
            lbl_descuentoMaximo_busA.Visible = False
            txt_descuentoMaximo_bus.Visible = False
            lbl_descuentoMinimo_busDesde.Visible = False
            lbl_descuentoMinimo_busA.Visible = False
            txt_descuentoMinimo_bus.Visible = False
            lbl_nivelNegocio_busDesde.Visible = False
            lbl_nivelNegocio_busA.Visible = False
            txt_nivelNegocio_bus.Visible = False
            lbl_porc_comision_busDesde.Visible = False
            lbl_porc_comision_busA.Visible = False
            txt_porc_comision_bus.Visible = False
    End Sub
#End Region
End Class
End Namespace
