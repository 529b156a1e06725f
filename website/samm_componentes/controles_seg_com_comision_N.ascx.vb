' Drives a single form for commission records in three modes held in the inherited
' a_enu_estadoFormulario: tradicional for editing, soloLectura for read-only, and buscar for
' searching. s_enlazar builds a data-layer com_comision from a record id and copies its values
' into the text boxes, the costear radio list and the advanced-search lookups, then picks the
' mode. s_guardarFormulario reads the same controls back and inserts or updates, while
' f_str_obtenerFiltro turns them into a filter string of bracketed column conditions. The save
' button chooses between those two by mode and raises OnActualizaGrilla with a command name, so
' the host can refresh its grid. Mode changes go through s_cambiarEstadoControles, which restyles
' the controls and shows or hides the extra "to" boxes that only search uses.
Imports samm_logica
Imports System.Web.UI.WebControls
Imports controles
Imports System.Web
Imports System.Web.UI
Imports website.samm_web

Namespace samm_componentes
Public Class controles_seg_com_comision_N
  Inherits formularioASCX

  ''' <summary>
  ''' Controls declared by the markup. Each field with a _bus suffix is the upper-bound box of a
  ''' search range, shown only in buscar mode; the matching unsuffixed box holds the record value
  ''' when editing and the lower bound when searching.
  ''' </summary>
  Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
  Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
  Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
  Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
  Protected WithEvents lbl_comision As Global.System.Web.UI.WebControls.Label
  Protected WithEvents txt_comision As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents rfv_comision As Global.System.Web.UI.WebControls.RequiredFieldValidator
  Protected WithEvents lbl_comision_codigo As Global.System.Web.UI.WebControls.Label
  Protected WithEvents txt_comision_codigo As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents lbl_descuentoMaximo As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_descuentoMaximo_busDesde As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_descuentoMaximo_busA As Global.System.Web.UI.WebControls.Label
  Protected WithEvents txt_descuentoMaximo As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents txt_descuentoMaximo_bus As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents ftb_descuentoMaximo As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents ftb_descuentoMaximo_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents lbl_descuentoMinimo As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_descuentoMinimo_busDesde As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_descuentoMinimo_busA As Global.System.Web.UI.WebControls.Label
  Protected WithEvents txt_descuentoMinimo As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents txt_descuentoMinimo_bus As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents ftb_descuentoMinimo As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents ftb_descuentoMinimo_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents lbl_id_cargo As Global.System.Web.UI.WebControls.Label
  ''' <summary>
  ''' Advanced-search lookup. Throughout this class a ValorSeleccionado of -1 is taken to mean that
  ''' no item was chosen.
  ''' </summary>
  Protected WithEvents bus_cargo As Global.website.samm_controles.controles_busquedaAvanzada
  Protected WithEvents lbl_id_subTipoCatalogo As Global.System.Web.UI.WebControls.Label
  Protected WithEvents bus_subTipoCatalogo As Global.website.samm_controles.controles_busquedaAvanzada
  Protected WithEvents lbl_costear As Global.System.Web.UI.WebControls.Label
  Protected WithEvents rbl_costear As Global.System.Web.UI.WebControls.RadioButtonList
  Protected WithEvents rfv_costear As Global.System.Web.UI.WebControls.RequiredFieldValidator
  Protected WithEvents lbl_nivelNegocio As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_nivelNegocio_busDesde As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_nivelNegocio_busA As Global.System.Web.UI.WebControls.Label
  Protected WithEvents txt_nivelNegocio As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents txt_nivelNegocio_bus As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents rfv_nivelNegocio As Global.System.Web.UI.WebControls.RequiredFieldValidator
  Protected WithEvents ftb_nivelNegocio As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents ftb_nivelNegocio_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents lbl_porc_comision As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_porc_comision_busDesde As Global.System.Web.UI.WebControls.Label
  Protected WithEvents lbl_porc_comision_busA As Global.System.Web.UI.WebControls.Label
  Protected WithEvents txt_porc_comision As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents txt_porc_comision_bus As Global.System.Web.UI.WebControls.TextBox
  Protected WithEvents rfv_porc_comision As Global.System.Web.UI.WebControls.RequiredFieldValidator
  Protected WithEvents ftb_porc_comision As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents ftb_porc_comision_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
  Protected WithEvents lbl_id_condicion As Global.System.Web.UI.WebControls.Label
  Protected WithEvents bus_condicion As Global.website.samm_controles.controles_busquedaAvanzada
  Protected WithEvents lbl_id_opcionCondicion As Global.System.Web.UI.WebControls.Label
  Protected WithEvents bus_opcionCondicion As Global.website.samm_controles.controles_busquedaAvanzada
  Protected WithEvents lbl_id_zona As Global.System.Web.UI.WebControls.Label
  Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada
  Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
  Protected WithEvents imbGuardar As Global.controles.BotonImagen
  Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
  Protected WithEvents Bocadillo As controles_general_bocadillo

  ''' <summary>
  ''' Set only by s_enlazar from samm_logica.Aplicacion.f_bol_registroEditable. When False, the
  ''' lookups get display text instead of ids, and the form is forced to soloLectura.
  ''' </summary>
  Dim m_bol_registroEditable As Boolean

#Region "Load"
  Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Labels, numeric key filters and the summary header are set only on the first request. Later
    ' postbacks rely on the controls keeping what was set here.
    If Not IsPostBack Then
      s_inicializarControles()
    End If
  End Sub

  Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
    ' The one button serves two modes. In tradicional it saves and then raises "guardarRegistro"
    ' with an empty argument; if saving throws, the event is never raised. In buscar it saves
    ' nothing and passes the filter string as the "ActualizaGrilla" argument. In any other mode
    ' the click does nothing.
    If a_enu_estadoFormulario = enu_estadoFormulario.tradicional Then
      s_guardarFormulario()
      OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
    ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
      OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
    End If
  End Sub

  Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
    ' Checking the box attaches the client-side help bubble handlers, and unchecking removes them.
    If chb_ayudaCampo.Checked Then
      establecerToolTipAyuda()
    Else
      quitarToolTipAyuda()
    End If
  End Sub

  Public Sub s_inicializarControles()
    lbl_comision.Text = Resources.res_metadata.com_comision_comision
    lbl_comision_codigo.Text = Resources.res_metadata.com_comision_comision_codigo
    lbl_descuentoMaximo.Text = Resources.res_metadata.com_comision_descuentomaximo
    ' The current culture's currency decimal separator is the only extra character allowed through
    ' the extender. When that separator is a comma, the box also gets a client-side pulsaNumero
    ' key handler. establecerToolTipAyuda later rebuilds this same onkeypress attribute and
    ' appends the call again, so the handler survives when help is turned on.
    ftb_descuentoMaximo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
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
    ' Heading shown above the validator messages when required fields are missing.
    vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
  End Sub
#End Region

#Region "Metodos y Funciones para los estados"
  ''' <summary>
  ''' Coloca los cotroles en el estado correspondiente al valor de a_enu_estadoFormulario
  ''' </summary>
  Protected Overrides Sub s_cambiarEstadoControles()
    ' The base behaviour runs first, then this method restyles the controls for the current mode.
    ' The three checks are independent; for any other enum value only the base call has an effect.
    ' The CSS classes take a _blo suffix when read-only, a _bus suffix when searching and none
    ' when editing.
    MyBase.s_cambiarEstadoControles()

    If Me.a_enu_estadoFormulario = enu_estadoFormulario.soloLectura Then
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

    If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
      ' Clearing comes first because the same controls double as filter inputs. Without it, the
      ' values of the last loaded record would become search criteria.
      s_limpiarControles()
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

    ' Editing mode hides the range boxes and gives the lookups an empty class.
    If Me.a_enu_estadoFormulario = enu_estadoFormulario.tradicional Then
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
  ''' Coloca los campos del formulario vacios
  ''' </summary>
  Public Overrides Sub s_limpiarControles()
    ' An empty text box is what both s_guardarFormulario and f_str_obtenerFiltro treat as "no
    ' value". The radio list is given Nothing to drop its selection, and each lookup is reset
    ' through its own s_limpiar.
    txt_comision.Text = ""
    txt_comision_codigo.Text = ""
    txt_descuentoMaximo.Text = ""
    txt_descuentoMinimo.Text = ""
    bus_cargo.s_limpiar()
    bus_subTipoCatalogo.s_limpiar()
    rbl_costear.SelectedValue = Nothing
    txt_nivelNegocio.Text = ""
    txt_porc_comision.Text = ""
    bus_condicion.s_limpiar()
    bus_opcionCondicion.s_limpiar()
    bus_zona.s_limpiar()
  End Sub

  ''' <summary>
  ''' Asigna el foco de la pagina al primer campo del formulario
  ''' </summary>
  Public Overrides Sub Focus()
    MyBase.Focus()

    ' The base focus logic runs first, then the first field, txt_comision, is focused by its
    ' client id.
    SetFocus(txt_comision.ClientID)
  End Sub
#End Region

#Region "Metodos y Funciones para manejar el registro cargado en el formulario"
  ''' <summary>
  ''' Carga el formulario con los datos del registro recibido como parametro.
  ''' </summary>
  ''' <param name="p_int_idRegistro">Identificador del registro a cargar en el formulario</param>
  ''' <remarks>Asigna responsabilidades a los controles</remarks>
  Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

    ' An id of zero or below does nothing, so the controls and the mode stay as they were.
    If p_int_idRegistro > 0 Then
      Dim objcom_comision As New capadatos.samm_datos.com_comision(p_int_idRegistro, f_int_usuarioActual())
      a_int_idRegistroSeleccionado = p_int_idRegistro
      ' The record's uid is kept on the base class and is used just below to ask whether the
      ' "com_comision" record may be edited.
      a_str_uid = objcom_comision.f_str_getUid

      m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "com_comision")
      ' Only a non-editable record gets f_str_enlazarAuxiliares called. The branches below then
      ' read its *_aux properties as display text for the lookups.
      If Not m_bol_registroEditable Then
        objcom_comision.f_str_enlazarAuxiliares()
      End If

      txt_comision.Text = objcom_comision.a_str_comision
      txt_comision_codigo.Text = objcom_comision.a_str_comision_codigo
      ' "{0:F}" gives fixed-point text in the current culture. For example, 12.5 shows as "12.50"
      ' under a dot culture and "12,50" under a comma culture. This matches the separator the
      ' filter extender allows and the culture CDbl uses when saving.
      txt_descuentoMaximo.Text = String.Format("{0:F}", objcom_comision.a_dbl_descuentoMaximo)
      txt_descuentoMinimo.Text = String.Format("{0:F}", objcom_comision.a_dbl_descuentoMinimo)
      ' For an editable record the lookup gets the id and a blank text. For a read-only record it
      ' gets only the auxiliary text, and its ValorSeleccionado is left as it was.
      If m_bol_registroEditable Then
        bus_cargo.ValorSeleccionado = objcom_comision.a_int_id_cargo
        bus_cargo.a_str_texto = ""
      Else
        bus_cargo.a_str_texto = objcom_comision.a_str_cargo_aux
      End If
      If m_bol_registroEditable Then
        bus_subTipoCatalogo.ValorSeleccionado = objcom_comision.a_int_id_subTipoCatalogo
        bus_subTipoCatalogo.a_str_texto = ""
      Else
        bus_subTipoCatalogo.a_str_texto = objcom_comision.a_str_subTipoCatalogo_aux
      End If
      ' The boolean is stored as "1" or "0". On saving, CBool("1") gives True and CBool("0") gives
      ' False; the filter uses the same strings as they are.
      If objcom_comision.a_bol_costear Then
        rbl_costear.SelectedValue = "1"
      Else
        rbl_costear.SelectedValue = "0"
      End If

      ' Integer field shown with plain CStr, without the decimal formatting used for the other
      ' numbers.
      txt_nivelNegocio.Text = CStr(objcom_comision.a_int_nivelnegocio)
      txt_porc_comision.Text = String.Format("{0:F}", objcom_comision.a_dbl_porc_comision)
      If m_bol_registroEditable Then
        bus_condicion.ValorSeleccionado = objcom_comision.a_int_id_condicion
        bus_condicion.a_str_texto = ""
      Else
        bus_condicion.a_str_texto = objcom_comision.a_str_condicion_aux
      End If
      If m_bol_registroEditable Then
        bus_opcionCondicion.ValorSeleccionado = objcom_comision.a_int_id_opcionCondicion
        bus_opcionCondicion.a_str_texto = ""
      Else
        bus_opcionCondicion.a_str_texto = objcom_comision.a_str_opcionCondicion_aux
      End If
      If m_bol_registroEditable Then
        bus_zona.ValorSeleccionado = objcom_comision.a_int_id_zona
        bus_zona.a_str_texto = ""
      Else
        bus_zona.a_str_texto = objcom_comision.a_str_zona_aux
      End If


      ' An editable record opens in tradicional mode only if the user's rights allow it:
      ' a_bln_puedeCrear for id 0, a_bln_puedeEditar for a positive id. Otherwise, and always for
      ' a record that is not editable, the form is read-only.
      If m_bol_registroEditable Then
        If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
          a_enu_estadoFormulario = enu_estadoFormulario.tradicional
        ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
          a_enu_estadoFormulario = enu_estadoFormulario.tradicional
        Else
          a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
        End If
      Else
        a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
      End If

    End If
  End Sub

  ''' <summary>
  ''' Persiste en la base de datos el registro mostrado en el formulario.
  ''' </summary>
  Public Sub s_guardarFormulario()

    ' The object is built from the selected id, which also decides the call at the end: 0 inserts
    ' a new record and any other id updates. Each field is assigned only when its control has a
    ' value, so empty boxes and unselected lookups leave the property as it was after
    ' construction.
    Dim objcom_comision As New capadatos.samm_datos.com_comision(a_int_idRegistroSeleccionado, f_int_usuarioActual())
    Dim strResultado As String = ""


    objcom_comision.a_str_comision = txt_comision.Text
    objcom_comision.a_str_comision_codigo = txt_comision_codigo.Text
    If (txt_descuentoMaximo.Text <> "") Then
      ' CDbl and CInt parse in the current culture, matching how s_enlazar formatted the value.
      ' Text that is not numeric throws InvalidCastException.
      objcom_comision.a_dbl_descuentoMaximo = CDbl(txt_descuentoMaximo.Text)
    End If


    If (txt_descuentoMinimo.Text <> "") Then
      objcom_comision.a_dbl_descuentoMinimo = CDbl(txt_descuentoMinimo.Text)
    End If

    If bus_cargo.ValorSeleccionado <> -1 Then
      objcom_comision.a_int_id_cargo = bus_cargo.ValorSeleccionado
    End If
    If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
      objcom_comision.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
    End If
    ' In VB, comparing a String to Nothing treats Nothing as "", so an unselected radio list
    ' leaves a_bol_costear untouched.
    If rbl_costear.SelectedValue <> Nothing Then
      objcom_comision.a_bol_costear = CBool(rbl_costear.SelectedValue)
    End If
    If (txt_nivelNegocio.Text <> "") Then
      objcom_comision.a_int_nivelnegocio = CInt(txt_nivelNegocio.Text)
    End If
    If (txt_porc_comision.Text <> "") Then
      objcom_comision.a_dbl_porc_comision = CDbl(txt_porc_comision.Text)
    End If

    If bus_condicion.ValorSeleccionado <> -1 Then
      objcom_comision.a_int_id_condicion = bus_condicion.ValorSeleccionado
    End If
    If bus_opcionCondicion.ValorSeleccionado <> -1 Then
      objcom_comision.a_int_id_opcionCondicion = bus_opcionCondicion.ValorSeleccionado
    End If
    If bus_zona.ValorSeleccionado <> -1 Then
      objcom_comision.a_int_id_zona = bus_zona.ValorSeleccionado
    End If

    ' An insert also receives the licence from f_str_licencia(True) and the current company; an
    ' update needs neither.
    If a_int_idRegistroSeleccionado = 0 Then
      strResultado = objcom_comision.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
    Else
      strResultado = objcom_comision.f_strActualizar(Nothing)
    End If

    ' A non-empty result string from the data layer counts as a failure. It is raised as an
    ' exception prefixed with errorGuardar, and it propagates out of imbGuardar_Click before the
    ' grid event.
    If strResultado <> "" Then
      Throw New Exception(Resources.res_mensajes.errorGuardar + strResultado)
    End If

  End Sub

  ''' <summary>
  ''' Obtiene el filtro a aplicar en los datos de la grilla
  ''' </summary>
  ''' <returns>Filtro a aplicar</returns>
  Public Overrides Function f_str_obtenerFiltro() As String
    Dim str_filtro As String
    ' Starting from "1=1" lets every condition be appended with " and " whether or not any came
    ' before it. For example, with descuentoMaximo "5" and its upper box "10" and nothing else
    ' filled in, the result is "1=1 and [descuentoMaximo] >= 5 and [descuentoMaximo] <= 10".
    str_filtro = "1=1"

    If txt_comision.Text <> "" Then
      ' Text fields match by substring, with single quotes doubled. For example, ab'c becomes
      ' [comision] like '%ab''c%'.
      str_filtro = str_filtro + " and [comision] like '%" + txt_comision.Text.Replace("'", "''") + "%'"
    End If
    If txt_comision_codigo.Text <> "" Then
      str_filtro = str_filtro + " and [comision_codigo] like '%" + txt_comision_codigo.Text.Replace("'", "''") + "%'"
    End If
    ' IsNumeric skips bounds that are not numbers instead of failing. Each number is parsed in the
    ' current culture and rewritten with InvariantCulture, so "2,5" typed under a comma culture is
    ' emitted as 2.5.
    If txt_descuentoMaximo.Text <> "" AndAlso IsNumeric(txt_descuentoMaximo.Text) Then
      str_filtro = str_filtro + " and [descuentoMaximo] >= " + CDbl(txt_descuentoMaximo.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End If
    If txt_descuentoMaximo_bus.Text <> "" AndAlso IsNumeric(txt_descuentoMaximo_bus.Text) Then
      str_filtro = str_filtro + " and [descuentoMaximo] <= " + CDbl(txt_descuentoMaximo_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End If
    If txt_descuentoMinimo.Text <> "" AndAlso IsNumeric(txt_descuentoMinimo.Text) Then
      str_filtro = str_filtro + " and [descuentoMinimo] >= " + CDbl(txt_descuentoMinimo.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End If
    If txt_descuentoMinimo_bus.Text <> "" AndAlso IsNumeric(txt_descuentoMinimo_bus.Text) Then
      str_filtro = str_filtro + " and [descuentoMinimo] <= " + CDbl(txt_descuentoMinimo_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End If
    ' Lookups add an equality on the id only when something was chosen, meaning ValorSeleccionado
    ' is not -1.
    If bus_cargo.ValorSeleccionado <> -1 Then
      str_filtro = str_filtro + " and [id_cargo] =" + CStr(bus_cargo.ValorSeleccionado)
    End If
    If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
      str_filtro = str_filtro + " and [id_subTipoCatalogo] =" + CStr(bus_subTipoCatalogo.ValorSeleccionado)
    End If
    If rbl_costear.SelectedValue <> "" Then
      ' The selected "1" or "0" is appended to the [costear] condition without conversion.
      str_filtro = str_filtro + " and [costear] = " + rbl_costear.SelectedValue
    End If
    If txt_nivelNegocio.Text <> "" AndAlso IsNumeric(txt_nivelNegocio.Text) Then
      ' Unlike the decimal fields, the nivelNegocio bounds are appended as typed once IsNumeric
      ' accepts them, with no InvariantCulture rewrite.
      str_filtro = str_filtro + " and [nivelNegocio] >= " + txt_nivelNegocio.Text
    End If
    If txt_nivelNegocio_bus.Text <> "" AndAlso IsNumeric(txt_nivelNegocio_bus.Text) Then
      str_filtro = str_filtro + " and [nivelNegocio] <= " + txt_nivelNegocio_bus.Text
    End If
    If txt_porc_comision.Text <> "" AndAlso IsNumeric(txt_porc_comision.Text) Then
      str_filtro = str_filtro + " and [porc_comision] >= " + CDbl(txt_porc_comision.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End If
    If txt_porc_comision_bus.Text <> "" AndAlso IsNumeric(txt_porc_comision_bus.Text) Then
      str_filtro = str_filtro + " and [porc_comision] <= " + CDbl(txt_porc_comision_bus.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End If
    ' The condition, option and zone lookups follow the same -1 rule as cargo and subTipoCatalogo.
    If bus_condicion.ValorSeleccionado <> -1 Then
      str_filtro = str_filtro + " and [id_condicion] =" + CStr(bus_condicion.ValorSeleccionado)
    End If
    If bus_opcionCondicion.ValorSeleccionado <> -1 Then
      str_filtro = str_filtro + " and [id_opcionCondicion] =" + CStr(bus_opcionCondicion.ValorSeleccionado)
    End If
    If bus_zona.ValorSeleccionado <> -1 Then
      str_filtro = str_filtro + " and [id_zona] =" + CStr(bus_zona.ValorSeleccionado)
    End If

    Return str_filtro
  End Function
#End Region

#Region "Metodos y funciones para manejar los tooltips de los componenetes"
  ''' <summary>
  ''' Each text box gets onclick and onfocus handlers that show the bubble with its field's help
  ''' text, placed between single quotes in the script. Its onblur and onkeypress handlers hide the
  ''' bubble again. The lookups instead receive the help text through textoBocadillo.
  ''' </summary>
  Private Sub establecerToolTipAyuda()
    txt_comision.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision + "')"
    txt_comision.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision + "')"
    txt_comision.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_comision.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    txt_comision_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision_codigo + "')"
    txt_comision_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_comision_codigo + "')"
    txt_comision_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_comision_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    txt_descuentoMaximo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentomaximo + "')"
    txt_descuentoMaximo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentomaximo + "')"
    txt_descuentoMaximo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    ' This assignment replaces the onkeypress set by s_inicializarControles, so pulsaNumero is
    ' appended again whenever the separator is a comma.
    txt_descuentoMaximo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" + If(ftb_descuentoMaximo.ValidChars = ",", "pulsaNumero(event,this.id);", "")
    txt_descuentoMinimo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentominimo + "')"
    txt_descuentoMinimo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_descuentominimo + "')"
    txt_descuentoMinimo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_descuentoMinimo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" + If(ftb_descuentoMinimo.ValidChars = ",", "pulsaNumero(event,this.id);", "")
    bus_cargo.textoBocadillo = Resources.res_campoAyuda.com_comision_id_cargo
    bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.com_comision_id_subtipocatalogo
    rbl_costear.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_costear + "')"
    rbl_costear.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_costear + "')"
    ' The radio list has no onblur hide. While the pointer is over it, document.onmousedown is
    ' cleared, and it is set back to ocultar_bocadillo when the pointer leaves.
    rbl_costear.Attributes("onmouseover") = "document.onmousedown = null;"
    rbl_costear.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    txt_nivelNegocio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_nivelnegocio + "')"
    txt_nivelNegocio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_nivelnegocio + "')"
    txt_nivelNegocio.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_nivelNegocio.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    txt_porc_comision.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_porc_comision + "')"
    txt_porc_comision.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.com_comision_porc_comision + "')"
    txt_porc_comision.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_porc_comision.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" + If(ftb_porc_comision.ValidChars = ",", "pulsaNumero(event,this.id);", "")
    bus_condicion.textoBocadillo = Resources.res_campoAyuda.com_comision_id_condicion
    bus_opcionCondicion.textoBocadillo = Resources.res_campoAyuda.com_comision_id_opcioncondicion
    bus_zona.textoBocadillo = Resources.res_campoAyuda.com_comision_id_zona

  End Sub
  ''' <summary>
  ''' Only the onclick and onfocus handlers and the lookups' textoBocadillo are blanked. The onblur
  ''' and onkeypress handlers, and the radio list's mouse handlers, stay as establecerToolTipAyuda
  ''' left them.
  ''' </summary>
  Private Sub quitarToolTipAyuda()
    txt_comision.Attributes("onclick") = ""
    txt_comision.Attributes("onfocus") = ""
    txt_comision_codigo.Attributes("onclick") = ""
    txt_comision_codigo.Attributes("onfocus") = ""
    txt_descuentoMaximo.Attributes("onclick") = ""
    txt_descuentoMaximo.Attributes("onfocus") = ""
    txt_descuentoMinimo.Attributes("onclick") = ""
    txt_descuentoMinimo.Attributes("onfocus") = ""
    bus_cargo.textoBocadillo = ""
    bus_subTipoCatalogo.textoBocadillo = ""
    rbl_costear.Attributes("onclick") = ""
    rbl_costear.Attributes("onfocus") = ""
    txt_nivelNegocio.Attributes("onclick") = ""
    txt_nivelNegocio.Attributes("onfocus") = ""
    txt_porc_comision.Attributes("onclick") = ""
    txt_porc_comision.Attributes("onfocus") = ""
    bus_condicion.textoBocadillo = ""
    bus_opcionCondicion.textoBocadillo = ""
    bus_zona.textoBocadillo = ""

  End Sub
#End Region

#Region "Manejo de controles secundarios a los de la capa de datos"
  ''' <summary>
  ''' Only the four numeric fields get a range. Each one shows its "desde" and "a" labels and its
  ''' upper-bound box, while text fields and lookups keep a single control.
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
  ''' Used by the read-only and editing modes. The labels keep their text and are only hidden.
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
