' Edits a single gen_accesosSamm record in a user control and doubles as its search form.
' Page_Load fills the labels and, when an id is in the query string, loads that record through
' s_enlazar. s_enlazar sets a_enu_estadoFormulario, and s_cambiarEstadoControles turns that state
' into CSS classes. The save button uses the same state either to store the record
' (s_guardarFormulario) or to send a filter from f_str_obtenerFiltro to the grid. The help
' checkbox adds or removes the client-side balloon handlers on each field.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Public Class controles_seg_gen_accesosSamm_N
  Inherits samm_web.formularioASCX

  ''' <summary>
  ''' Set only by s_enlazar; it chooses between the editable and the locked form state there.
  ''' </summary>
  Dim m_bol_registroEditable As Boolean

  ''' <summary>
  ''' Runs setup only on the first request, so values the user typed survive postbacks. A
  ''' non-numeric id makes the CType conversion throw.
  ''' </summary>
  Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    If Not IsPostBack Then
      s_inicializarControles()
      If Request.QueryString("id") <> "" Then
        s_enlazar(CType(Request.QueryString("id"), Integer))
      End If
    End If
  End Sub

  ''' <summary>
  ''' In the adicionando state the record is saved before the grid is told; an error from
  ''' s_guardarFormulario throws, so no guardarRegistro event is raised. In the buscando state the
  ''' filter text travels as the event argument. In the editando state nothing happens.
  ''' </summary>
  Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
    If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando Then
      Me.s_guardarFormulario()
      OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
    ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
      OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
    End If
  End Sub

  Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
    If chb_ayudaCampo.Checked Then
      establecerToolTipAyuda()
    Else
      quitarToolTipAyuda()
    End If
  End Sub

  ''' <summary>
  ''' Sets label captions and the validation summary header from resources. It touches no data, so
  ''' it can run before or without s_enlazar.
  ''' </summary>
  Public Sub s_inicializarControles()
    lbl_accesosSamm.Text = Resources.res_metadata.gen_accesossamm_accesossamm
    lbl_accesosSamm_codigo.Text = Resources.res_metadata.gen_accesossamm_accesossamm_codigo
    lbl_direccionIP.Text = Resources.res_metadata.gen_accesossamm_direccionip
    lbl_esHijo.Text = Resources.res_metadata.gen_accesossamm_eshijo
    lbl_esSalida.Text = Resources.res_metadata.gen_accesossamm_essalida
    lbl_edita.Text = Resources.res_metadata.gen_accesossamm_edita
    vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
  End Sub

  ''' <summary>
  ''' The base class runs first, then each state picks a class-name family: "_blo" for editando,
  ''' "_bus" for buscando, plain for adicionando.
  ''' </summary>
  Protected Overrides Sub s_cambiarEstadoControles()
    MyBase.s_cambiarEstadoControles()

    If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando Then
      s_ocultarControlesBusqueda()
      txt_accesosSamm.CssClass = "txt_formulario_blo"
      txt_accesosSamm_codigo.CssClass = "txt_formulario_blo"
      txt_direccionIP.CssClass = "txt_formulario_blo"
      rbl_esHijo.CssClass = "rbl_blo"
      rbl_esSalida.CssClass = "rbl_blo"
      rbl_edita.CssClass = "rbl_blo"
    End If

    If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.buscando Then
      ' Clearing on entry to search means f_str_obtenerFiltro starts from "1=1" with no leftover
      ' record values.
      s_limpiarControles()
      s_mostrarControlesBusqueda()
      txt_accesosSamm.CssClass = "txt_formulario_bus"
      txt_accesosSamm_codigo.CssClass = "txt_formulario_bus"
      txt_direccionIP.CssClass = "txt_formulario_bus"
      rbl_esHijo.CssClass = "rbl_bus"
      rbl_esSalida.CssClass = "rbl_bus"
      rbl_edita.CssClass = "rbl_bus"
    End If

    If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando Then
      s_ocultarControlesBusqueda()
      txt_accesosSamm.CssClass = "txt_formulario"
      txt_accesosSamm_codigo.CssClass = "txt_formulario"
      txt_direccionIP.CssClass = "txt_formulario"
      rbl_esHijo.CssClass = "rbl"
      rbl_esSalida.CssClass = "rbl"
      rbl_edita.CssClass = "rbl"
    End If
  End Sub

  Public Overrides Sub s_limpiarControles()
    txt_accesosSamm.Text = ""
    txt_accesosSamm_codigo.Text = ""
    txt_direccionIP.Text = ""
    ' Setting Nothing leaves no item chosen, which both f_str_obtenerFiltro and
    ' s_guardarFormulario read as "no value".
    rbl_esHijo.SelectedValue = Nothing
    rbl_esSalida.SelectedValue = Nothing
    rbl_edita.SelectedValue = Nothing
  End Sub

  ''' <summary>
  ''' Puts the cursor on the first text box after the base focus logic runs.
  ''' </summary>
  Public Overrides Sub Focus()
    MyBase.Focus()
    SetFocus(txt_accesosSamm.ClientID)
  End Sub

  Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
    ' Ids of zero or less do nothing, so the form stays blank and the state is unchanged.
    If p_int_idRegistro > 0 Then
      Dim o_gen_accesosSamm As New capadatos.samm_datos.gen_accesosSamm(p_int_idRegistro, samm_web.web.f_int_usuarioActual())

      ' Keeps the id so a later save updates this row instead of inserting a new one.
      a_int_idRegistroSeleccionado = p_int_idRegistro
      a_str_uid = o_gen_accesosSamm.f_str_getUid
      m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_accesosSamm")

      If Not m_bol_registroEditable Then
        o_gen_accesosSamm.f_str_enlazarAuxiliares()
      End If

      txt_accesosSamm.Text = o_gen_accesosSamm.a_str_accesosSamm
      txt_accesosSamm_codigo.Text = o_gen_accesosSamm.a_str_accesosSamm_codigo
      txt_direccionIP.Text = o_gen_accesosSamm.a_str_direccionIP
      ' Booleans map to the radio values "1" and "0". s_guardarFormulario converts them back, and
      ' f_str_obtenerFiltro uses them as SQL literals.
      If o_gen_accesosSamm.a_bol_esHijo = True Then
        rbl_esHijo.SelectedValue = "1"
      Else
        rbl_esHijo.SelectedValue = "0"
      End If
      If o_gen_accesosSamm.a_bol_esSalida = True Then
        rbl_esSalida.SelectedValue = "1"
      Else
        rbl_esSalida.SelectedValue = "0"
      End If
      If o_gen_accesosSamm.a_bol_edita = True Then
        rbl_edita.SelectedValue = "1"
      Else
        rbl_edita.SelectedValue = "0"
      End If

      ' The id here is always positive, so the outcome turns on a_bln_puedeEditar. If the record
      ' is editable and the user may edit, the state is adicionando and the fields get the plain
      ' classes; otherwise it is editando and they get the "_blo" classes.
      If m_bol_registroEditable Then
        If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
          a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando
        ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
          a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.adicionando
        Else
          a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando
        End If
      Else
        a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.editando
      End If
    End If
  End Sub

  Public Sub s_guardarFormulario()
    ' With a_int_idRegistroSeleccionado = 0 the object starts empty and is inserted below;
    ' otherwise it is loaded from that id and updated.
    Dim o_gen_accesosSamm As New capadatos.samm_datos.gen_accesosSamm(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
    Dim l_str_error As String = ""

    o_gen_accesosSamm.a_str_accesosSamm = txt_accesosSamm.Text
    o_gen_accesosSamm.a_str_accesosSamm_codigo = txt_accesosSamm_codigo.Text
    o_gen_accesosSamm.a_str_direccionIP = txt_direccionIP.Text
    ' VB treats Nothing and "" as equal here, so with no radio choice the object keeps its loaded
    ' value. VB's string-to-Boolean conversion reads "1" as True and "0" as False.
    If rbl_esHijo.SelectedValue <> Nothing Then
      o_gen_accesosSamm.a_bol_esHijo = CType(rbl_esHijo.SelectedValue, Boolean)
    End If
    If rbl_esSalida.SelectedValue <> Nothing Then
      o_gen_accesosSamm.a_bol_esSalida = CType(rbl_esSalida.SelectedValue, Boolean)
    End If
    If rbl_edita.SelectedValue <> Nothing Then
      o_gen_accesosSamm.a_bol_edita = CType(rbl_edita.SelectedValue, Boolean)
    End If

    ' An insert also takes the licence and the current company; an update takes only the record.
    If a_int_idRegistroSeleccionado = 0 Then
      l_str_error = o_gen_accesosSamm.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
    Else
      l_str_error = o_gen_accesosSamm.f_strActualizar(Nothing)
    End If
    ' Any non-empty message from the data layer aborts the save with the resource prefix, so no
    ' script is sent and the form state is left as it was.
    If l_str_error <> "" Then
      Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_error)
    End If

    ' After an insert this takes the new id, so a second save on the same form updates instead of
    ' inserting again.
    a_int_idRegistroSeleccionado = o_gen_accesosSamm.a_int_id

    ' When opened with nx, the opener receives the new id and a callback name such as
    ' s_busquedaAvanzada_X(), where X is the encoded nx, and then the window closes. Without nx
    ' the window only closes.
    If Request.QueryString("nx") <> "" Then
      CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
    Else
      CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
    End If
    s_cambiarEstadoControles()
  End Sub

  Public Overrides Function f_str_obtenerFiltro() As String
    ' Starting from "1=1" lets each filled field append " and ..." without checking whether it is
    ' the first condition. Example: accesosSamm "O'Neil" with esHijo "1" gives "1=1 and
    ' [accesosSamm] like '%O''Neil%' and [esHijo] = 1".
    Dim l_str_filtro = "1=1"
    If txt_accesosSamm.Text <> "" Then l_str_filtro &= " and [accesosSamm] like '%" & Replace(txt_accesosSamm.Text, "'", "''") & "%'"
    If txt_accesosSamm_codigo.Text <> "" Then l_str_filtro &= " and [accesosSamm_codigo] like '%" & Replace(txt_accesosSamm_codigo.Text, "'", "''") & "%'"
    If txt_direccionIP.Text <> "" Then l_str_filtro &= " and [direccionIP] like '%" & Replace(txt_direccionIP.Text, "'", "''") & "%'"
    ' Radio values are appended unquoted because they are the numeric "1" or "0"; with no choice
    ' the field is left out.
    If rbl_esHijo.SelectedValue <> "" Then l_str_filtro &= " and [esHijo] = " & rbl_esHijo.SelectedValue
    If rbl_esSalida.SelectedValue <> "" Then l_str_filtro &= " and [esSalida] = " & rbl_esSalida.SelectedValue
    If rbl_edita.SelectedValue <> "" Then l_str_filtro &= " and [edita] = " & rbl_edita.SelectedValue
    Return l_str_filtro
  End Function

  Private Sub establecerToolTipAyuda()
    ' Each help text is placed inside a single-quoted JavaScript string for s_mostrarBocadillo.
    txt_accesosSamm.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm & "')"
    txt_accesosSamm.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm & "')"
    ' Leaving or typing in a text box calls ocultar('tbl_bocadillo').
    txt_accesosSamm.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_accesosSamm.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    txt_accesosSamm_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm_codigo & "')"
    txt_accesosSamm_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_accesossamm_codigo & "')"
    txt_accesosSamm_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_accesosSamm_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    txt_direccionIP.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_direccionip & "')"
    txt_direccionIP.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_direccionip & "')"
    txt_direccionIP.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_direccionIP.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    rbl_esHijo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_eshijo & "')"
    rbl_esHijo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_eshijo & "')"
    ' Radio lists clear document.onmousedown while the pointer is over them and set it back to
    ' ocultar_bocadillo when the pointer leaves.
    rbl_esHijo.Attributes("onmouseover") = "document.onmousedown = null;"
    rbl_esHijo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    rbl_esSalida.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_essalida & "')"
    rbl_esSalida.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_essalida & "')"
    rbl_esSalida.Attributes("onmouseover") = "document.onmousedown = null;"
    rbl_esSalida.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    rbl_edita.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_edita & "')"
    rbl_edita.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_accesossamm_edita & "')"
    rbl_edita.Attributes("onmouseover") = "document.onmousedown = null;"
    rbl_edita.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
  End Sub

  ''' <summary>
  ''' Only onclick and onfocus are cleared. The onblur, onkeypress and mouse handlers set by
  ''' establecerToolTipAyuda stay attached.
  ''' </summary>
  Private Sub quitarToolTipAyuda()
    txt_accesosSamm.Attributes("onclick") = ""
    txt_accesosSamm.Attributes("onfocus") = ""
    txt_accesosSamm_codigo.Attributes("onclick") = ""
    txt_accesosSamm_codigo.Attributes("onfocus") = ""
    txt_direccionIP.Attributes("onclick") = ""
    txt_direccionIP.Attributes("onfocus") = ""
    rbl_esHijo.Attributes("onclick") = ""
    rbl_esHijo.Attributes("onfocus") = ""
    rbl_esSalida.Attributes("onclick") = ""
    rbl_esSalida.Attributes("onfocus") = ""
    rbl_edita.Attributes("onclick") = ""
    rbl_edita.Attributes("onfocus") = ""
  End Sub

  Private Sub s_mostrarControlesBusqueda()

  End Sub
  Private Sub s_ocultarControlesBusqueda()

  End Sub
End Class
End Namespace
