' Edits, shows and searches one expense-detail record (gas_detalleGasto) and its links to work
' orders (OTs). On the first request, Page_Load sets the labels, reads the URL (`gas` preselects
' and locks the parent expense, `id` loads an existing record) and limits the OT picker. The
' inherited a_enu_estadoFormulario decides how s_cambiarEstadoControles styles the fields:
' Consulta is read-only, Busqueda adds range fields and Nuevo is editing. The save button either
' stores the record and then its OT links, or builds a SQL filter string; each case raises
' OnActualizaGrilla with its own command name. Choosing a catalog item fills a hidden unit cost
' and recomputes the value from the quantity.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports website.Resources
Imports samm_logica

Namespace samm_componentes
Public Class controles_seg_gas_detalleGasto_N
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_fecha_ff As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The "desde"/"a" label pairs for date, value and quantity are shown only in Busqueda, framing
    ''' a lower bound (main field) and an upper bound (the _bus field).
    ''' </summary>
    Protected WithEvents lbl_fecha_ff_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fecha_ff_busA As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' fec_fecha_ff holds the record's date when editing, and the lower date bound when searching;
    ''' fec_fecha_ff_bus is only the upper bound.
    ''' </summary>
    Protected WithEvents fec_fecha_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fecha_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_gasto As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Only one of bus_gasto and bus_gasto_gasto is visible, chosen by the parent document's type:
    ''' bus_gasto feeds a_int_id_gasto, while bus_gasto_gasto feeds a_int_id_documento_gasto.
    ''' </summary>
    Protected WithEvents bus_gasto As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents bus_gasto_gasto As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_catalogo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_catalogo As Global.website.samm_controles.controles_busquedaAvanzada
    ''' <summary>
    ''' Unit cost written by bus_catalogo_seleccionar and multiplied by the quantity to produce
    ''' txt_valor.
    ''' </summary>
    Protected WithEvents hid_hidPrecio As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents lbl_cantidad As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_cantidad_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_cantidad_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_cantidad As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_cantidad_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_cantidad As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ftb_cantidad As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_cantidad_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_detalleGasto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_detalleGasto As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_detalleGasto As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_detalleGasto_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_detalleGasto_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_valor As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_valor_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_valor_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_valor As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_valor_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_valor As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ftb_valor As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_valor_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_ot As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Multi-select picker whose ValorSeleccionado is a comma-separated list of OT ids, filled by
    ''' s_enlazar and parsed again by s_guardarFormulario.
    ''' </summary>
    Protected WithEvents bus_ot As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set only by s_enlazar and False until it runs. When False, the pickers get display text
    ''' instead of ids, the OT picker is disabled and the form is forced into Consulta.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Runs only on the first request, so labels, picker filters and bound values must persist
    ''' across postbacks on their own. s_parametrosURL may call s_enlazar, which sets the form
    ''' state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = False Then
            ' The version is appended as a query string, so the script URL changes whenever
            ' Aplicacion.f_str_version returns a different value.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "gasto", "../../js/Gasto/gasto.js?" + Aplicacion.f_str_version())

            'inicializar los controles
            s_inicializarControles()
            'capturar los parametros del URL
            s_parametrosURL()
            'filtar ots activas
            s_filtrarOtActivas()
        End If
    End Sub

    ' Boton de guardar
    ' Actualizar la grilla cuando se busca desde el formulario
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Nuevo also covers editing an existing record, because s_enlazar puts editable records in
        ' this state. s_guardarFormulario throws on any error, so the grid is only told
        ' "guardarRegistro" after a successful save. Consulta does nothing.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Then
            Me.s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' In search mode nothing is saved; the WHERE-style filter text travels as the command
            ' argument for the grid to apply.
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
        End If
    End Sub

    ' chb_ayudaCampo_CheckedChanged
    'Evento que permite establecer si se pueden o no mostrar las ayudas de los campos
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles chb_ayudaCampo.CheckedChanged
        ' Adds or removes the client-side help bubbles on the editable fields each time the box is
        ' toggled.
        If chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Sets the labels from resources and allows the current culture's currency decimal separator
    ''' in txt_cantidad (for example ","), which matches the culture that CDbl uses when the form is
    ''' saved.
    ''' </summary>
    Public Sub s_inicializarControles()
        Me.lbl_detalleGasto.Text = res_metadata.gas_detallegasto_detallegasto
        Me.lbl_detalleGasto_codigo.Text = res_metadata.gas_detallegasto_detallegasto_codigo
        Me.lbl_fecha_ff.Text = res_metadata.gas_detallegasto_fecha_ff
        Me.lbl_valor.Text = res_metadata.gas_detallegasto_valor
        Me.lbl_cantidad.Text = res_metadata.gas_detallegasto_cantidad

        'configurar el separador decimal
        Me.ftb_cantidad.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        Me.lbl_id_gasto.Text = res_metadata.gas_detallegasto_id_gasto
        Me.lbl_id_catalogo.Text = res_metadata.gas_detallegasto_id_catalogo

        ' The OT label comes from the document-OT resource, not from a gas_detallegasto key.
        Me.lbl_ot.Text = website.Resources.res_metadata.doc_documento_ot_documento_ot
    End Sub

    ''' <summary>
    ''' The base class runs first, then one block per state. The numeric key filter for txt_valor is
    ''' written at the end from whatever ftb_valor.ValidChars holds, so in Consulta it keeps its
    ''' earlier value.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Read-only view: range fields hidden, required flags removed, and every field and picker
        ' given its "_blo" style.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            Me.s_ocultarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()

            Me.txt_detalleGasto.CssClass = "txt_formulario_blo"
            Me.txt_detalleGasto_codigo.CssClass = "txt_formulario_blo"
            Me.fec_fecha_ff.CssClass = "txt_fecha_blo"
            Me.fec_fecha_ff.CssClassHora = "txt_hora_blo"
            Me.txt_valor.CssClass = "txt_numero_blo"
            Me.txt_cantidad.CssClass = "txt_numero_blo"
            Me.bus_gasto.CssClass = "_blo"

            Me.bus_gasto.CssClass = "_blo"
            Me.bus_gasto_gasto.CssClass = "_blo"

            Me.bus_catalogo.CssClass = "_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Clearing comes first so that values from a bound record are not sent as search
            ' criteria when the grid is refreshed.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()

            Me.txt_detalleGasto.CssClass = "txt_formulario_bus"
            Me.txt_detalleGasto_codigo.CssClass = "txt_formulario_bus"
            Me.fec_fecha_ff.CssClass = "txt_fecha_bus"
            Me.fec_fecha_ff.CssClassHora = "txt_hora_bus"
            Me.txt_valor.CssClass = "txt_numero_bus"
            Me.txt_cantidad.CssClass = "txt_numero_bus"
            Me.bus_gasto.CssClass = "_bus"
            Me.bus_gasto_gasto.CssClass = "_bus"

            Me.bus_catalogo.CssClass = "_bus"

            ' The characters from Aplicacion.f_str_validarCaracteres are also embedded into the
            ' onkeypress script written after these blocks, so they must be set before that line
            ' runs.
            Me.ftb_valor.ValidChars = Aplicacion.f_str_validarCaracteres()
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo Then
            Me.s_ocultarControlesBusqueda()
            ' Makes bus_catalogo and bus_gasto required in validation group "form";
            ' s_quitarPropiedadesEdicion undoes this in the other two states.
            Me.s_controlesEdicion()

            Me.txt_detalleGasto.CssClass = "txt_formulario"
            Me.txt_detalleGasto_codigo.CssClass = "txt_formulario"
            Me.fec_fecha_ff.CssClass = "txt_fecha"
            Me.fec_fecha_ff.CssClassHora = "txt_hora"
            Me.txt_valor.CssClass = "txt_numero"
            Me.txt_cantidad.CssClass = "txt_numero"

            Me.bus_gasto.CssClass = ""
            Me.bus_gasto_gasto.CssClass = ""

            Me.bus_catalogo.CssClass = ""

            ' Same valid characters as in search mode; they are copied into the pulsaNumero call
            ' on txt_valor's onkeypress below.
            Me.ftb_valor.ValidChars = Aplicacion.f_str_validarCaracteres()
        End If

        'acciones---
        'text boxes numericos
        Me.txt_valor.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" & Me.ftb_valor.ValidChars & "');"

    End Sub

    ''' <summary>
    ''' Resets the record fields and the three single pickers. The _bus upper-bound fields and
    ''' bus_ot keep their content.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_detalleGasto.Text = ""
        Me.txt_detalleGasto_codigo.Text = ""
        Me.fec_fecha_ff.FechaSeleccionada = Nothing
        Me.txt_valor.Text = ""
        Me.txt_cantidad.Text = ""

        Me.bus_gasto.s_limpiar()
        Me.bus_gasto_gasto.s_limpiar()
        Me.bus_catalogo.s_limpiar()

    End Sub

    ''' <summary>
    ''' Sets focus on the client through the rendered client ID of the description box.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_detalleGasto.ClientID)

    End Sub

    ''' <summary>
    ''' Does nothing for ids of zero or less. Loads the record, stores its id and uid, and asks
    ''' Aplicacion whether the uid is editable. It then fills the fields, picks which expense picker
    ''' to show from the parent document's type, loads the OT links and chooses the form state.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim dm_gas_detalleGasto As samm_datos.gas_detalleGasto
            dm_gas_detalleGasto = New samm_datos.gas_detalleGasto(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro

            Me.a_str_uid = dm_gas_detalleGasto.f_str_getUid()
            Me.m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "gas_detalleGasto")


            ' Only read-only records load auxiliary data; their a_str_gasto_aux and
            ' a_str_catalogo_aux texts are shown in place of picker ids below.
            If Not m_bol_registroEditable Then dm_gas_detalleGasto.f_str_enlazarAuxiliares()

            Me.txt_detalleGasto.Text = dm_gas_detalleGasto.a_str_detalleGasto
            Me.txt_detalleGasto_codigo.Text = dm_gas_detalleGasto.a_str_detalleGasto_codigo
            Me.fec_fecha_ff.FechaSeleccionada = dm_gas_detalleGasto.a_dat_fecha_ff
            ' "F" gives fixed-point output with the current culture's decimal digits and
            ' separator, e.g. 1500 becomes "1500.00", or "1500,00" in a comma culture, which CDbl
            ' reads back on save.
            Me.txt_valor.Text = String.Format("{0:F}", dm_gas_detalleGasto.a_dbl_valor)
            Me.txt_cantidad.Text = String.Format("{0:F}", dm_gas_detalleGasto.a_dbl_cantidad)

            Dim dm_documentoGasto As samm_datos.doc_documento
            ' The parent document is looked up through a_int_id_documento_gasto; its type decides
            ' which expense picker is used.
            dm_documentoGasto = New samm_datos.doc_documento_gasto(dm_gas_detalleGasto.a_int_id_documento_gasto, samm_web.web.f_int_usuarioActual())

            If dm_documentoGasto.a_int_id_tipodocumento = 11 Then
                '11 gasto de gasto
                Me.bus_gasto_gasto.Visible = True
                Me.bus_gasto.Visible = False
                If Me.m_bol_registroEditable Then
                    ' Editable pickers receive the id with empty text; read-only pickers receive
                    ' only the display text.
                    Me.bus_gasto_gasto.ValorSeleccionado = dm_gas_detalleGasto.a_int_id_documento_gasto
                    Me.bus_gasto_gasto.a_str_texto = ""
                Else
                    Me.bus_gasto_gasto.a_str_texto = dm_gas_detalleGasto.a_str_gasto_aux
                End If
            Else
                Me.bus_gasto.Visible = True
                Me.bus_gasto_gasto.Visible = False
                If Me.m_bol_registroEditable Then
                    Me.bus_gasto.ValorSeleccionado = dm_gas_detalleGasto.a_int_id_gasto
                    Me.bus_gasto.a_str_texto = ""
                Else
                    Me.bus_gasto.a_str_texto = dm_gas_detalleGasto.a_str_gasto_aux
                End If
            End If


            If Me.m_bol_registroEditable Then
                Me.bus_catalogo.ValorSeleccionado = dm_gas_detalleGasto.a_int_id_catalogo
                Me.bus_catalogo.a_str_texto = ""
            Else
                Me.bus_catalogo.a_str_texto = dm_gas_detalleGasto.a_str_catalogo_aux
            End If

            Dim dtt_documento_ot As DataTable
            If Me.m_bol_registroEditable Then
                ' Selects the OT id of each active link row for this detail, aliased "ot", and
                ' joins the values with "," into the format bus_ot.ValorSeleccionado holds.
                dtt_documento_ot = samm_datos.gas_documento_ot_detalleGasto.f_dttgas_documento_ot_detalleGastos("active=1 and id_detallegasto=" &
                               dm_gas_detalleGasto.a_int_id, "", "[id_documento.ot] as ot", samm_web.web.f_str_empresaActual("gas_detallegasto"))

                Me.bus_ot.ValorSeleccionado = Miscelanea.f_str_campoToComas(dtt_documento_ot, "ot", ",")
                Me.bus_ot.a_bol_deshabilitar = False
            Else
                Me.bus_ot.a_bol_deshabilitar = True
            End If


            'Editable
            If Me.m_bol_registroEditable Then
                ' Because p_int_idRegistro is positive here, an editable record opens in Nuevo
                ' (editing) when a_bln_puedeEditar is set, and in Consulta otherwise.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Nuevo
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            End If
        End If
    End Sub

    ' Registra el reporte de gasto en la OT
    Public Sub s_guardarFormulario()
        ' Loads the current record, or starts a new one when a_int_idRegistroSeleccionado is 0.
        ' Fields left empty, and pickers at -1 (no selection), do not overwrite the loaded values.
        Dim dm_detalleGasto As New samm_datos.gas_detalleGasto(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim str_error As String = ""
        dm_detalleGasto.a_str_detalleGasto = Me.txt_detalleGasto.Text
        dm_detalleGasto.a_str_detalleGasto_codigo = Me.txt_detalleGasto_codigo.Text

        If Me.fec_fecha_ff.Texto <> "" Then
            dm_detalleGasto.a_dat_fecha_ff = Me.fec_fecha_ff.FechaSeleccionada
        End If

        If Me.txt_valor.Text <> "" Then
            ' CDbl parses with the current culture, consistent with the separator allowed by
            ' ftb_cantidad and produced by "{0:F}" in s_enlazar.
            dm_detalleGasto.a_dbl_valor = CDbl(Me.txt_valor.Text)
        End If

        If Me.txt_cantidad.Text <> "" Then
            dm_detalleGasto.a_dbl_cantidad = CDbl(Me.txt_cantidad.Text)
        End If

        ' Both expense pickers are checked; the hidden one normally stays at -1 and leaves its
        ' field untouched.
        If Me.bus_gasto.ValorSeleccionado <> -1 Then
            dm_detalleGasto.a_int_id_gasto = Me.bus_gasto.ValorSeleccionado
        End If

        If Me.bus_gasto_gasto.ValorSeleccionado <> -1 Then
            dm_detalleGasto.a_int_id_documento_gasto = Me.bus_gasto_gasto.ValorSeleccionado
        End If

        If Me.bus_catalogo.ValorSeleccionado <> -1 Then
            dm_detalleGasto.a_int_id_catalogo = Me.bus_catalogo.ValorSeleccionado
        End If

        Dim dm_documento_ot_detalleGasto As New samm_datos.gas_documento_ot_detalleGasto(samm_web.web.f_int_usuarioActual())

        ' A new record needs the licence and the current company to be inserted; an update needs
        ' neither.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_error = dm_detalleGasto.f_strInsertar(samm_web.web.f_str_licencia, samm_web.web.f_str_empresaActual())
        Else
            str_error = dm_detalleGasto.f_strActualizar()
        End If

        If str_error = "" Then
            Dim dm_gas_documento_ot_detalleGasto As New samm_datos.gas_documento_ot_detalleGasto(samm_web.web.f_int_usuarioActual())

            ' Replaces this detail's OT links with the ids parsed from bus_ot's comma list, using
            ' the id the insert just assigned.
            str_error = dm_gas_documento_ot_detalleGasto.f_str_actualizarXdetalleGasto(Miscelanea.f_intV_crearLista(Me.bus_ot.ValorSeleccionado),
                                                                                       dm_detalleGasto.a_int_id,
                                                                                       samm_web.web.f_str_empresaActual(),
                                                                                       samm_web.web.f_str_licencia())

            'registra cuando se guarda un gasto de costeo y se le asocia una OT
            'en la OT
            Dim dm_gastoCosteo As New samm_datos.gas_gasto(dm_detalleGasto.a_int_id_gasto)
            ' The expense referenced by the detail is loaded to get its type code; only for a code
            ' other than "REG" are OT costs adjusted by the Gasto logic.
            Dim dm_tipoGasto As New samm_datos.gas_tipoGasto(dm_gastoCosteo.a_int_id_tipogasto)

            '      validar si el gasto no es reporte
            If dm_tipoGasto.a_str_tipoGasto_codigo <> "REG" Then

                str_error = New Gasto().f_str_ajustarGastosOtsReporte(0, dm_detalleGasto.a_int_id, dm_detalleGasto.a_int_id_gasto, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual(), samm_web.web.f_str_licencia)
            End If

            If str_error = "" Then
                ' After an insert the new id differs from the selected one; storing it makes later
                ' saves update instead of insert, and the controls are restyled.
                If Me.a_int_idRegistroSeleccionado <> dm_detalleGasto.a_int_id Then
                    Me.a_int_idRegistroSeleccionado = dm_detalleGasto.a_int_id
                    Me.s_cambiarEstadoControles()
                End If

                ' Example: nx=gasto and id 42 produce
                ' "window.opener.capturarNuevoID('42','s_busquedaAvanzada_gasto()');window.close()".
                ' nx is JavaScript-string-encoded because it sits inside a quoted literal.
                If Request.QueryString("nx") <> "" Then
                    DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" &
                                                                                 Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" &
                                                                                 Global.System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()")
                Else
                    DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();")
                End If


            Else
                ' The error text is prefixed with the generic save-error message; the throw stops
                ' imbGuardar_Click before it notifies the grid.
                Throw New Exception(res_mensajes.errorGuardar & str_error)
            End If
        Else
            Throw New Exception(res_mensajes.errorGuardar & str_error)
        End If

    End Sub

    ''' <summary>
    ''' Starts from "1=1" so every criterion can be appended as " and ...", and an empty form
    ''' returns just "1=1". Text fields use LIKE with single quotes doubled. Dates are written
    ''' dd/MM/yyyy and read by SQL Server style 103. Main fields act as lower bounds and _bus fields
    ''' as upper bounds.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim flt_filtro As String = "1=1"

        If Me.txt_detalleGasto.Text <> "" Then
            flt_filtro &= " and [detalleGasto] like '%" & Replace(Me.txt_detalleGasto.Text, "'", "''") & "%'"
        End If

        If Me.txt_detalleGasto_codigo.Text <> "" Then
            flt_filtro &= " and [detalleGasto_codigo] like '%" & Replace(Me.txt_detalleGasto_codigo.Text, "'", "''") & "%'"
        End If

        If Me.fec_fecha_ff.Texto <> "" Then
            ' Example: 5 March 2024 becomes convert(smalldatetime, '05/03/2024',103), which style
            ' 103 reads as day first.
            flt_filtro &= " and [fecha_ff] >= convert(smalldatetime, '" & Format(Me.fec_fecha_ff.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If Me.fec_fecha_ff_bus.Texto <> "" Then
            flt_filtro &= " and [fecha_ff] <= convert(smalldatetime, '" & Format(Me.fec_fecha_ff_bus.FechaSeleccionada, "dd/MM/yyyy") & "',103)"
        End If

        If Me.txt_valor.Text <> "" Then
            ' Example in a comma culture: "1.250,5" becomes " and [valor] >= 1250.5".
            flt_filtro &= " and [valor] >= " & Me.f_str_numeroFiltro(Me.txt_valor.Text)
        End If

        If Me.txt_valor_bus.Text <> "" Then
            flt_filtro &= " and [valor] <= " & Me.f_str_numeroFiltro(Me.txt_valor_bus.Text)
        End If

        If Me.txt_cantidad.Text <> "" Then
            flt_filtro &= " and [cantidad] >= " & Me.f_str_numeroFiltro(Me.txt_cantidad.Text)
        End If

        If Me.txt_cantidad_bus.Text <> "" Then
            flt_filtro &= " and [cantidad] <= " & Me.f_str_numeroFiltro(Me.txt_cantidad_bus.Text)
        End If

        ' Only bus_gasto and bus_catalogo take part in the search; the other pickers add no
        ' condition.
        If Me.bus_gasto.ValorSeleccionado <> -1 Then
            flt_filtro &= " and [id_gasto] =" & Me.bus_gasto.ValorSeleccionado
        End If

        If Me.bus_catalogo.ValorSeleccionado <> -1 Then
            flt_filtro &= " and [id_catalogo] =" & Me.bus_catalogo.ValorSeleccionado
        End If

        Return flt_filtro
    End Function

#Region "metodos privados"

    ' Devuelve el numero escrito listo para el filtro, o NULL si no es un numero
    Private Function f_str_numeroFiltro(ByVal p_str_valor As String) As String
        ' Example: "1e3" parses through NumberStyles.Float and becomes "1000". "abc" becomes NULL,
        ' and since a comparison with NULL is never true in SQL, that criterion then matches no
        ' rows.
        Dim dbl_valor As Double
        ' Parsed with the current culture and its thousands grouping, as the input filter allows.
        ' The number is then written with invariant culture for the SQL text.
        If Double.TryParse(p_str_valor, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, dbl_valor) Then
            Return dbl_valor.ToString(CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

    ' establecerToolTipAyuda
    'Procedimieto que permite establecer los Tool tip de ayuda conel evento onclick
    Private Sub establecerToolTipAyuda()
        ' Each text box shows its resource help on click or focus, and hides the bubble on blur or
        ' typing. txt_valor gets no onkeypress here, so the pulsaNumero filter set in
        ' s_cambiarEstadoControles is not overwritten; date and picker controls take the text
        ' through their own properties.
        Me.txt_detalleGasto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_detallegasto & "')"
        Me.txt_detalleGasto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_detallegasto & "')"
        Me.txt_detalleGasto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_detalleGasto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_detalleGasto_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_detallegasto_codigo & "')"
        Me.txt_detalleGasto_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_detallegasto_codigo & "')"
        Me.txt_detalleGasto_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_detalleGasto_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.fec_fecha_ff.TextoBocadillo = res_campoAyuda.gas_detallegasto_fecha_ff


        Me.txt_valor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_valor & "')"
        Me.txt_valor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_valor & "')"
        Me.txt_valor.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_cantidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_cantidad & "')"
        Me.txt_cantidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.gas_detallegasto_cantidad & "')"
        Me.txt_cantidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_cantidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.bus_gasto.textoBocadillo = res_campoAyuda.gas_detallegasto_id_gasto

        Me.bus_catalogo.textoBocadillo = res_campoAyuda.gas_detallegasto_id_catalogo
    End Sub

    ' quitarToolTipAyuda
    'Procedimieto que permite remover los tool tip de ayuda
    Private Sub quitarToolTipAyuda()

        ' Only the show handlers are cleared; the onblur and onkeypress hide handlers stay on the
        ' boxes.
        Me.txt_detalleGasto.Attributes("onclick") = ""
        Me.txt_detalleGasto.Attributes("onfocus") = ""

        Me.txt_detalleGasto_codigo.Attributes("onclick") = ""
        Me.txt_detalleGasto_codigo.Attributes("onfocus") = ""

        Me.fec_fecha_ff.TextoBocadillo = ""

        Me.txt_valor.Attributes("onclick") = ""
        Me.txt_valor.Attributes("onfocus") = ""

        Me.txt_cantidad.Attributes("onclick") = ""
        Me.txt_cantidad.Attributes("onfocus") = ""

        Me.bus_gasto.textoBocadillo = ""

        Me.bus_catalogo.textoBocadillo = ""
    End Sub

    ''' <summary>
    ''' Shows the "desde"/"a" labels and the upper-bound controls for the three range criteria read
    ''' by f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        Me.lbl_fecha_ff_busDesde.Text = res_controles.desde
        Me.lbl_fecha_ff_busA.Text = res_controles.a
        Me.lbl_fecha_ff_busDesde.Visible = True
        Me.lbl_fecha_ff_busA.Visible = True
        Me.fec_fecha_ff_bus.Visible = True

        Me.lbl_valor_busDesde.Text = res_controles.desde
        Me.lbl_valor_busA.Text = res_controles.a
        Me.lbl_valor_busDesde.Visible = True
        Me.lbl_valor_busA.Visible = True
        Me.txt_valor_bus.Visible = True

        Me.lbl_cantidad_busDesde.Text = res_controles.desde
        Me.lbl_cantidad_busA.Text = res_controles.a
        Me.lbl_cantidad_busDesde.Visible = True
        Me.lbl_cantidad_busA.Visible = True
        Me.txt_cantidad_bus.Visible = True
    End Sub

    Private Sub s_ocultarControlesBusqueda()
        Me.lbl_fecha_ff_busDesde.Visible = False
        Me.lbl_fecha_ff_busA.Visible = False
        Me.fec_fecha_ff_bus.Visible = False

        Me.lbl_valor_busDesde.Visible = False
        Me.lbl_valor_busA.Visible = False
        Me.txt_valor_bus.Visible = False

        Me.lbl_cantidad_busDesde.Visible = False
        Me.lbl_cantidad_busA.Visible = False
        Me.txt_cantidad_bus.Visible = False

    End Sub

    ''' <summary>
    ''' bus_gasto_gasto is not made required here; s_parametrosURL sets that flag when the parent
    ''' document needs it.
    ''' </summary>
    Private Sub s_controlesEdicion()
        Me.bus_catalogo.a_str_grupoValidacion = "form"
        Me.bus_catalogo.a_bln_obligatorio = True

        Me.bus_gasto.a_str_grupoValidacion = "form"
        Me.bus_gasto.a_bln_obligatorio = True
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        Me.bus_catalogo.a_bln_obligatorio = False
        Me.bus_gasto.a_bln_obligatorio = False
    End Sub

    ''' <summary>
    ''' "gas" is the parent document id and must be an integer, or Convert.ToInt32 throws. The
    ''' matching picker is restricted to that id, preselected, made required and disabled, and the
    ''' date is copied from the parent. "id" then loads an existing record, which may reset picker
    ''' visibility to match that record's own document.
    ''' </summary>
    Private Sub s_parametrosURL()
        If Request.QueryString("gas") <> "" Then
            Dim dm_documentoGasto As samm_datos.doc_documento

            Dim int_id_documento As Integer = Convert.ToInt32(Request.QueryString("gas"))

            dm_documentoGasto = New samm_datos.doc_documento_gasto(int_id_documento, samm_web.web.f_int_usuarioActual())

            If dm_documentoGasto.a_int_id_tipodocumento = 11 Then
                '11 gasto de gasto
                Me.bus_gasto_gasto.Visible = True
                Me.bus_gasto.Visible = False
                ' Filtering the picker to "id=<gas>" leaves the preselected parent as its only
                ' choice.
                Me.bus_gasto_gasto.a_str_filtros = "id=" & Request.QueryString("gas")
                Me.bus_gasto_gasto.ValorSeleccionado = Request.QueryString("gas")
                s_sugerirFechaGasto_Gasto(Me.bus_gasto_gasto.ValorSeleccionado)
                Me.bus_gasto_gasto.a_bln_obligatorio = True
                Me.bus_gasto_gasto.a_bol_deshabilitar = True
            Else
                Me.bus_gasto.a_str_filtros = "id=" & Request.QueryString("gas")
                Me.bus_gasto.ValorSeleccionado = Request.QueryString("gas")
                Me.bus_gasto_gasto.Visible = False
                Me.bus_gasto.Visible = True

                Me.bus_gasto.a_str_filtros = "id=" & Request.QueryString("gas")
                Me.bus_gasto.ValorSeleccionado = Request.QueryString("gas")
                s_sugerirFechaGasto(Me.bus_gasto.ValorSeleccionado)
                Me.bus_gasto.a_bln_obligatorio = True
                Me.bus_gasto.a_bol_deshabilitar = True
            End If
        End If

        If Request.QueryString("id") <> "" Then
            Me.s_enlazar(Request.QueryString("id"))
            ' An existing detail cannot be moved to another expense, so both expense pickers are
            ' locked after binding.
            Me.bus_gasto.a_bol_deshabilitar = True
            Me.bus_gasto_gasto.a_bol_deshabilitar = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the date of the gas_gasto record into the form as a suggestion; the user can still
    ''' change it.
    ''' </summary>
    Public Sub s_sugerirFechaGasto(ByVal p_int_gasto As String)
        Dim dm_gasto As New samm_datos.gas_gasto(p_int_gasto, samm_web.web.f_int_usuarioActual())
        Me.fec_fecha_ff.FechaSeleccionada = dm_gasto.a_dat_fecha_ff
    End Sub
    ''' <summary>
    ''' Same as s_sugerirFechaGasto, but reads the date from a doc_documento_gasto parent.
    ''' </summary>
    Public Sub s_sugerirFechaGasto_Gasto(ByVal p_int_gasto As String)
        Dim dm_gasto As New samm_datos.doc_documento_gasto(CInt(Convert.ToInt64(p_int_gasto)), samm_web.web.f_int_usuarioActual())
        Me.fec_fecha_ff.FechaSeleccionada = dm_gasto.a_dat_fecha_ff

    End Sub

    Public Sub s_filtrarOtActivas()
        ' Excludes from the OT picker any OT whose state code is 'CER' or 'CAN'.
        Me.bus_ot.a_str_filtros = "doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <>'CER' and doc_documento_ot_doc_estadoTipoDocumento_estadoTipoDocumento_codigo <> 'CAN'"
    End Sub

#End Region


    ' Valida si el catalogo seleccionado es <<OTRO>> para mostrar o no el costo
    Protected Sub bus_catalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_catalogo.seleccionar
        ' Gets a unit cost for the chosen item: from cat_catalogo_otro when the catalog type is 6,
        ' otherwise from the first active cat_catalogo_bodega row the query returns (no order is
        ' given), or 0 when there are none.
        Dim dm_catalogo As New samm_datos.cat_catalogo(Me.bus_catalogo.ValorSeleccionado, samm_web.web.f_int_usuarioActual())

        If dm_catalogo.a_int_id_tipoCatalogo = 6 Then

            Dim dm_catalogo_otro As New samm_datos.cat_catalogo_otro(dm_catalogo.a_int_id)
            Me.hid_hidPrecio.Value = dm_catalogo_otro.a_dbl_costo
        Else
            Dim dtt_catalogo_bodega As DataTable = samm_datos.cat_catalogo_bodega.f_dttcat_catalogo_bodegas("active=1 and id_catalogo=" &
                                                                                                             dm_catalogo.a_int_id, "", "id,costo", samm_web.web.f_str_empresaActual("cat_catalogo"))
            'verificar que existe un costo
            If dtt_catalogo_bodega.Rows.Count > 0 Then
                Me.hid_hidPrecio.Value = dtt_catalogo_bodega.Rows(0)("costo")
            Else
                Me.hid_hidPrecio.Value = 0
            End If

        End If

        'si la cantidad no es vacia sumar el dato a el valor
        If Me.txt_cantidad.Text <> "" Then
            ' Example: quantity "3" and cost 12.5 give a value of 37.5. With no quantity, the
            ' value is the unit cost. The Double is converted to text with the current culture, so
            ' CDbl reads it back on save.
            Me.txt_valor.Text = CDbl(Me.txt_cantidad.Text) * CDbl(Me.hid_hidPrecio.Value)
        Else
            Me.txt_valor.Text = CDbl(Me.hid_hidPrecio.Value)
        End If


    End Sub
End Class
End Namespace
