' Drives a user control that shows one lic_licencia record for editing or read-only viewing, or
' collects search criteria for it, according to the inherited a_enu_estadoFormulario. s_enlazar
' loads a record by id into four text boxes, two date pickers and two search pickers, then sets
' the form to Insertar or Consultar from the record's editability and the edit permission.
' s_cambiarEstadoControles restyles every field for whichever mode is set, and shows the extra
' 'to' date pickers only in Buscar. The save button either writes the fields back through
' s_guardarFormulario or turns them into a SQL WHERE fragment with f_str_obtenerFiltro. Either way
' it then raises OnActualizaGrilla so the host can refresh its grid. A checkbox adds or removes
' per-field help popups.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.modulo_enumeraciones
Imports samm_logica

Namespace samm_componentes
''' <summary>
''' Form state, selected id, uid, permission flags, SetFocus and OnActualizaGrilla all come from
''' formularioASCX; this class only reads and sets them.
''' </summary>
Public Class controles_seg_lic_licencia_N
    Inherits website.samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_licencia As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_licencia As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_licencia As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_licencia_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_licencia_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_serial As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_serial As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_serial As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_clave As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_clave As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_clave As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_fechaInicio_ff As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaInicio_ff_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaInicio_ff_busA As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' In Buscar these pickers act as the 'from' bound of a date range, and the _bus twin below is
    ''' the 'to' bound.
    ''' </summary>
    Protected WithEvents fec_fechaInicio_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaInicio_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaFin_ff As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaFin_ff_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaFin_ff_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaFin_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaFin_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_tercero As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Both search pickers report -1 in ValorSeleccionado when nothing is chosen, and the save and
    ''' filter code test for that value.
    ''' </summary>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_catalogo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_catalogo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set only when s_enlazar binds a positive id; as a plain field it lasts just for that request
    ''' and otherwise stays False.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region " Eventos "

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels get their resource texts on the first load only; postbacks rely on view state to
        ' keep them.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving comes first, so if s_guardarFormulario throws, the exception leaves the handler
        ' and the grid is not told to refresh. In Consultar the click does nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            s_guardarFormulario()

            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' The host receives the whole WHERE fragment as the command argument under the name
            ' ActualizaGrilla.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' The help handlers change attributes and properties on the fields, so the new help state
    ''' appears in the response to this postback.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region " Métodos "

    ''' <summary>
    ''' Public so the host can reapply the captions; it sets texts only and does not touch values or
    ''' state.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.lbl_licencia.Text = Resources.res_metadata.lic_licencia_licencia
        Me.lbl_licencia_codigo.Text = Resources.res_metadata.lic_licencia_licencia_codigo
        Me.lbl_serial.Text = Resources.res_metadata.lic_licencia_serial
        Me.lbl_clave.Text = Resources.res_metadata.lic_licencia_clave
        Me.lbl_fechaInicio_ff.Text = Resources.res_metadata.lic_licencia_fechainicio_ff
        Me.lbl_fechaFin_ff.Text = Resources.res_metadata.lic_licencia_fechafin_ff
        Me.lbl_id_tercero.Text = Resources.res_metadata.lic_licencia_id_tercero
        Me.lbl_id_catalogo.Text = Resources.res_metadata.lic_licencia_id_catalogo
        Me.vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base logic runs first; then exactly one block applies a style family per state: "_blo"
    ''' classes for Consultar, "_bus" for Buscar and plain ones for Insertar. Any other state leaves
    ''' the classes from the previous call.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            s_ocultarControlesBusqueda()

            Me.txt_licencia.CssClass = "txt_formulario_blo"
            Me.txt_licencia_codigo.CssClass = "txt_formulario_blo"
            Me.txt_serial.CssClass = "txt_formulario_blo"
            Me.txt_clave.CssClass = "txt_formulario_blo"
            Me.fec_fechaInicio_ff.CssClass = "txt_fecha_blo"
            Me.fec_fechaInicio_ff.CssClassHora = "txt_hora_blo"
            Me.fec_fechaFin_ff.CssClass = "txt_fecha_blo"
            Me.fec_fechaFin_ff.CssClassHora = "txt_hora_blo"
            ' The search pickers get only a suffix rather than a full class name.
            Me.bus_tercero.CssClass = "_blo"
            Me.bus_catalogo.CssClass = "_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Clearing before showing the search fields keeps values from a previously bound
            ' record from turning into filter criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            Me.txt_licencia.CssClass = "txt_formulario_bus"
            Me.txt_licencia_codigo.CssClass = "txt_formulario_bus"
            Me.txt_serial.CssClass = "txt_formulario_bus"
            Me.txt_clave.CssClass = "txt_formulario_bus"
            Me.fec_fechaInicio_ff.CssClass = "txt_fecha_bus"
            Me.fec_fechaInicio_ff.CssClassHora = "txt_hora_bus"
            Me.fec_fechaFin_ff.CssClass = "txt_fecha_bus"
            Me.fec_fechaFin_ff.CssClassHora = "txt_hora_bus"
            Me.bus_tercero.CssClass = "_bus"
            Me.bus_catalogo.CssClass = "_bus"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            s_ocultarControlesBusqueda()

            Me.txt_licencia.CssClass = "txt_formulario"
            Me.txt_licencia_codigo.CssClass = "txt_formulario"
            Me.txt_serial.CssClass = "txt_formulario"
            Me.txt_clave.CssClass = "txt_formulario"
            Me.fec_fechaInicio_ff.CssClass = "txt_fecha"
            Me.fec_fechaInicio_ff.CssClassHora = "txt_hora"
            Me.fec_fechaFin_ff.CssClass = "txt_fecha"
            Me.fec_fechaFin_ff.CssClassHora = "txt_hora"
            Me.bus_tercero.CssClass = ""
            Me.bus_catalogo.CssClass = ""
        End If
    End Sub

    ''' <summary>
    ''' Date.MinValue is what the date pickers get as the empty value; the search pickers clear
    ''' themselves through s_limpiar.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_licencia.Text = ""
        Me.txt_licencia_codigo.Text = ""
        Me.txt_serial.Text = ""
        Me.txt_clave.Text = ""
        Me.fec_fechaInicio_ff.FechaSeleccionada = Date.MinValue
        Me.fec_fechaFin_ff.FechaSeleccionada = Date.MinValue
        Me.bus_tercero.s_limpiar()
        Me.bus_catalogo.s_limpiar()
    End Sub

    ''' <summary>
    ''' After the base focus call, client-side focus moves to the first text box by its ClientID.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_licencia.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of zero or less do nothing: fields, form state and m_bol_registroEditable keep their
    ''' prior values.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim objRegistro = New capadatos.samm_datos.lic_licencia(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid, not the numeric id, is what the editability check below takes, together
            ' with the table name.
            Me.a_str_uid = objRegistro.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "lic_licencia")
            ' Auxiliary display data is loaded only for read-only records, because only that
            ' branch reads the *_aux texts.
            If Not Me.m_bol_registroEditable Then objRegistro.f_str_enlazarAuxiliares()

            Me.txt_licencia.Text = objRegistro.a_str_licencia
            Me.txt_licencia_codigo.Text = objRegistro.a_str_licencia_codigo
            Me.txt_serial.Text = objRegistro.a_str_serial
            Me.txt_clave.Text = objRegistro.a_str_clave
            Me.fec_fechaInicio_ff.FechaSeleccionada = objRegistro.a_dat_fechaInicio_ff
            Me.fec_fechaFin_ff.FechaSeleccionada = objRegistro.a_dat_fechaFin_ff
            If Me.m_bol_registroEditable Then
                ' An editable record gives the picker its id and blanks the text; a read-only one
                ' shows only the stored display text and never sets ValorSeleccionado.
                Me.bus_tercero.ValorSeleccionado = objRegistro.a_int_id_tercero
                Me.bus_tercero.a_str_texto = ""
            Else
                Me.bus_tercero.a_str_texto = objRegistro.a_str_tercero_aux
            End If
            If Me.m_bol_registroEditable Then
                Me.bus_catalogo.ValorSeleccionado = objRegistro.a_int_id_catalogo
                Me.bus_catalogo.a_str_texto = ""
            Else
                Me.bus_catalogo.a_str_texto = objRegistro.a_str_catalogo_aux
            End If

            ' Since the id set above is positive, a_bln_puedeEditar decides between Insertar and
            ' Consultar for editable records; Insertar also serves for editing here. Non-editable
            ' records always end in Consultar.
            If Me.m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()
        ' With a selected id of 0 this builds a new record; otherwise it loads the selected one
        ' before overwriting its fields.
        Dim objRegistro As New capadatos.samm_datos.lic_licencia(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim str_strError As String = ""

        objRegistro.a_str_licencia = Me.txt_licencia.Text
        objRegistro.a_str_licencia_codigo = Me.txt_licencia_codigo.Text
        objRegistro.a_str_serial = Me.txt_serial.Text
        objRegistro.a_str_clave = Me.txt_clave.Text
        ' An empty date text, or a picker at -1, leaves that property of the record as loaded
        ' instead of writing MinValue or -1.
        If (Me.fec_fechaInicio_ff.Texto <> "") Then objRegistro.a_dat_fechaInicio_ff = Me.fec_fechaInicio_ff.FechaSeleccionada
        If (Me.fec_fechaFin_ff.Texto <> "") Then objRegistro.a_dat_fechaFin_ff = Me.fec_fechaFin_ff.FechaSeleccionada
        If (Not Me.bus_tercero.ValorSeleccionado = -1) Then objRegistro.a_int_id_tercero = Me.bus_tercero.ValorSeleccionado
        If (Not Me.bus_catalogo.ValorSeleccionado = -1) Then objRegistro.a_int_id_catalogo = Me.bus_catalogo.ValorSeleccionado

        ' Id 0 means insert, which also takes the current licence string and company; any other id
        ' is updated in place.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_strError = objRegistro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            str_strError = objRegistro.f_strActualizar(Nothing)
        End If

        ' A non-empty error string becomes an exception prefixed with the errorGuardar message,
        ' and nothing below runs.
        If str_strError <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_strError)
        Else
            ' After an insert the record carries its new id, which differs from the stored 0, so
            ' the id is kept, the window-close script is queued and the controls are restyled. An
            ' update keeps the same id and only queues the close script.
            If Not Me.a_int_idRegistroSeleccionado = objRegistro.a_int_id Then
                Me.a_int_idRegistroSeleccionado = objRegistro.a_int_id
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close()", False)
                s_cambiarEstadoControles()
            Else
                If str_strError = "" Then DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starting from "1=1" lets every criterion be appended as " and ..."; a fully empty form
    ''' returns just "1=1", matching every row.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        If Me.txt_licencia.Text <> "" Then
            ' Single quotes are doubled so the text stays inside the SQL literal: typing ab'c
            ' yields [licencia] like '%ab''c%'.
            str_filtro = str_filtro & " and [licencia] like '%" & Replace(Me.txt_licencia.Text, "'", "''") & "%'"
        End If

        If Me.txt_licencia_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [licencia_codigo] like '%" & Replace(Me.txt_licencia_codigo.Text, "'", "''") & "%'"
        End If

        If Me.txt_serial.Text <> "" Then
            str_filtro = str_filtro & " and [serial] like '%" & Replace(Me.txt_serial.Text, "'", "''") & "%'"
        End If

        If Me.txt_clave.Text <> "" Then
            str_filtro = str_filtro & " and [clave] like '%" & Replace(Me.txt_clave.Text, "'", "''") & "%'"
        End If

        If Me.fec_fechaInicio_ff.Texto <> "" Then
            ' Dates are written day-first as dd/MM/yyyy, and SQL Server style 103 reads that same
            ' day-first form, so the format string and the style must change together.
            str_filtro = str_filtro & " and [fechaInicio_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaInicio_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If Me.fec_fechaInicio_ff_bus.Texto <> "" Then
            ' The upper bound adds one day and uses a strict less-than, so the whole 'to' day is
            ' included: a 'to' date of the 10th becomes < the 11th, and a value at 18:00 on the
            ' 10th still matches.
            str_filtro = str_filtro & " and [fechaInicio_ff] < convert(smalldatetime, '" & Format(Me.fec_fechaInicio_ff_bus.FechaSeleccionada.AddDays(1), "dd/MM/yyyy") & "',103)"
        End If
        If Me.fec_fechaFin_ff.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaFin_ff] >= convert(smalldatetime, '" & Format(Me.fec_fechaFin_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If
        If Me.fec_fechaFin_ff_bus.Texto <> "" Then
            str_filtro = str_filtro & " and [fechaFin_ff] < convert(smalldatetime, '" & Format(Me.fec_fechaFin_ff_bus.FechaSeleccionada.AddDays(1), "dd/MM/yyyy") & "',103)"
        End If
        If Me.bus_tercero.ValorSeleccionado <> -1 Then
            ' Ids are appended as bare numbers, with no quotes.
            str_filtro = str_filtro & " and [id_tercero] =" & Me.bus_tercero.ValorSeleccionado
        End If
        If Me.bus_catalogo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_catalogo] =" & Me.bus_catalogo.ValorSeleccionado
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Each help text is placed inside a single-quoted JavaScript string argument. Blur and
    ''' keypress hide the popup table tbl_bocadillo, while date and search pickers take their text
    ''' through a property instead.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        Me.txt_licencia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_licencia & "')"
        Me.txt_licencia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_licencia & "')"
        Me.txt_licencia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_licencia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_licencia_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_licencia_codigo & "')"
        Me.txt_licencia_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_licencia_codigo & "')"
        Me.txt_licencia_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_licencia_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_serial.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_serial & "')"
        Me.txt_serial.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_serial & "')"
        Me.txt_serial.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_serial.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_clave.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_clave & "')"
        Me.txt_clave.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.lic_licencia_clave & "')"
        Me.txt_clave.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_clave.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        Me.fec_fechaInicio_ff.TextoBocadillo = Resources.res_campoAyuda.lic_licencia_fechainicio_ff
        Me.fec_fechaFin_ff.TextoBocadillo = Resources.res_campoAyuda.lic_licencia_fechafin_ff
        Me.bus_tercero.textoBocadillo = Resources.res_campoAyuda.lic_licencia_id_tercero
        Me.bus_catalogo.textoBocadillo = Resources.res_campoAyuda.lic_licencia_id_catalogo
    End Sub

    ''' <summary>
    ''' Only onclick and onfocus are cleared, so the hide handlers on blur and keypress stay
    ''' attached; the pickers' help is emptied through their properties.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        Me.txt_licencia.Attributes("onclick") = ""
        Me.txt_licencia.Attributes("onfocus") = ""
        Me.txt_licencia_codigo.Attributes("onclick") = ""
        Me.txt_licencia_codigo.Attributes("onfocus") = ""
        Me.txt_serial.Attributes("onclick") = ""
        Me.txt_serial.Attributes("onfocus") = ""
        Me.txt_clave.Attributes("onclick") = ""
        Me.txt_clave.Attributes("onfocus") = ""
        Me.fec_fechaInicio_ff.TextoBocadillo = ""
        Me.fec_fechaFin_ff.TextoBocadillo = ""
        Me.bus_tercero.textoBocadillo = ""
        Me.bus_catalogo.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' The captions are set each time the range controls are shown, not just on first load.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        Me.lbl_fechaInicio_ff_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaInicio_ff_busA.Text = Resources.res_controles.a
        Me.lbl_fechaInicio_ff_busDesde.Visible = True
        Me.lbl_fechaInicio_ff_busA.Visible = True
        Me.fec_fechaInicio_ff_bus.Visible = True
        Me.lbl_fechaFin_ff_busDesde.Text = Resources.res_controles.desde
        Me.lbl_fechaFin_ff_busA.Text = Resources.res_controles.a
        Me.lbl_fechaFin_ff_busDesde.Visible = True
        Me.lbl_fechaFin_ff_busA.Visible = True
        Me.fec_fechaFin_ff_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Called for Consultar and Insertar, so the 'to' pickers exist only in search mode.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        Me.lbl_fechaInicio_ff_busDesde.Visible = False
        Me.lbl_fechaInicio_ff_busA.Visible = False
        Me.fec_fechaInicio_ff_bus.Visible = False
        Me.lbl_fechaFin_ff_busDesde.Visible = False
        Me.lbl_fechaFin_ff_busA.Visible = False
        Me.fec_fechaFin_ff_bus.Visible = False
    End Sub

#End Region

End Class
End Namespace
