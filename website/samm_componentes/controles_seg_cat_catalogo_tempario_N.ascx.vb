' Drives an ASP.NET user control that creates, edits, shows and searches tempario catalog records
' through the cat_catalogo_tempario business object. On the first request Page_Load fills the
' labels and, when the query string carries an id, s_enlazar copies that record into the controls
' and picks a form state. s_cambiarEstadoControles then styles the fields for that state, rebuilds
' the modoAjuste list and applies the Proyectar-dependent visibility on the server and in the
' browser. The Guardar button either saves through s_guardarFormulario or builds a search
' condition with f_str_obtenerFiltro, and in both cases raises OnActualizaGrilla. The selected
' record id, uid and form state live in inherited members shared by all of these methods, and the
' help checkbox switches the help-bubble scripts on and off.
Imports website.Resources
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Web.UI.Page
Imports samm_logica.Catalogo
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Globalization
Imports samm_logica.Aplicacion

Namespace samm_componentes
Partial Public Class controles_seg_cat_catalogo_tempario_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar from f_bol_registroEditable. When False, the lookups show stored
    ''' display text instead of selected ids and the form is forced into Consulta. As a plain
    ''' instance field it holds that value only during the request that ran s_enlazar; on later
    ''' postbacks it is False unless s_enlazar runs again.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Métodos controladores de eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Initialization and binding run only on the first request, so later postbacks do not
        ' overwrite what the user typed with the stored record.
        If Not IsPostBack Then
            s_inicializarControles()
            ' A missing id compares equal to an empty string in VB, so a request without id skips
            ' binding and leaves the controls empty; a non-numeric id makes CInt throw.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' State value 0 saves the record and tells the host with command "guardarRegistro"; state
        ' value 1 only sends "ActualizaGrilla" with the condition built from the fields; any other
        ' state value does nothing here.
        If a_enu_estadoFormulario = 0 Then
            s_guardarFormulario()
            ' Runs even when s_guardarFormulario returned early on an invalid inventory code, so
            ' the period fields still match the Proyectar choice; an exception thrown by the save
            ' skips this line and the event.
            s_esconderSegunEnlaceAProyectar()
            ' The command argument is empty here; the host tells the two cases apart by command
            ' name.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = 1 Then
            ' The filter string is the only payload the host receives for a search; no record is
            ' loaded or saved on this path.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Checking attaches the help-bubble scripts; unchecking clears only their onclick and
        ' onfocus parts.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ' Proyectar switched in the browser: the period checks follow it before Guardar is validated.
    Protected Sub rbl_proyectar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_proyectar.SelectedIndexChanged
        s_esconderSegunEnlaceAProyectar()
    End Sub
#End Region

#Region "Métodos de ayuda al control"

    ''' <summary>
    ''' Called from Page_Load on the first request only, before any record is bound, so the label
    ''' texts, entry filters and keypress scripts set here are in place when values are shown.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_catalogo_tempario.Text = res_metadata.cat_catalogo_tempario_catalogo_tempario
        lbl_id_tipoServicio.Text = res_metadata.cat_catalogo_tempario_id_tiposervicio
        lbl_duracionEstimada.Text = res_metadata.cat_catalogo_tempario_duracionestimada
        ' The edit box and its range upper-bound box both take the culture's currency decimal
        ' separator as ValidChars, for example "," under es-ES or "." under en-US.
        ftb_duracionEstimada.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_duracionEstimada_bus.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' Only comma cultures get the pulsaNumero keypress script, on both the edit box and its
        ' upper-bound box; f_str_obtenerFiltro later turns that comma into a dot for the query.
        ' The same pattern repeats below for horasDetencion and precioVenta.
        If ftb_duracionEstimada.ValidChars = "," Then
            txt_duracionEstimada.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_duracionEstimada_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
        lbl_enTaller.Text = res_metadata.cat_catalogo_tempario_entaller
        lbl_esCiclico.Text = res_metadata.cat_catalogo_tempario_esciclico
        lbl_detieneEquipos.Text = res_metadata.cat_catalogo_tempario_detieneequipos
        lbl_proyectar.Text = res_metadata.cat_catalogo_tempario_proyectar
        ' The modoAjuste and incluirMenores labels are read by resource name through
        ' f_str_textoDesdeArchivoRecurso instead of a typed res_metadata property.
        lbl_modoAjuste.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_tempario_modoajuste")
        lbl_incluirMenores.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_tempario_incluirmenores")
        lbl_horasDetencion.Text = res_metadata.cat_catalogo_tempario_horasdetencion
        ftb_horasDetencion.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_horasDetencion_bus.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_horasDetencion.ValidChars = "," Then
            txt_horasDetencion.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_horasDetencion_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
        lbl_periodoHoras.Text = res_metadata.cat_catalogo_tempario_periodohoras
        lbl_facturaTodo.Text = res_metadata.cat_catalogo_tempario_facturatodo
        lbl_periodoDias.Text = res_metadata.cat_catalogo_tempario_periododias
        lbl_catalogo_codigo.Text = res_metadata.cat_catalogo_catalogo_codigo
        lbl_id_familia.Text = res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_codigoInventario.Text = res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = res_metadata.cat_catalogo_precioventa
        ftb_precioVenta.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_precioVenta_bus.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
        lbl_id_impuesto.Text = res_metadata.cat_catalogo_id_impuesto
        ' The validation summary's header text comes from the camposObligatorios message.
        vlsFormulario.HeaderText = res_mensajes.camposObligatorios
        ' Restricts the subtype lookup with the filter string "id_tipoCatalogo=4".
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & CStr(4)

    End Sub

    ''' <summary>
    ''' Re-styles the fields for the current form state after the base class has run its own
    ''' handling. Consulta uses the "_blo" CSS suffix and drops the required rule, Busqueda clears
    ''' every field, uses "_bus" and shows the range upper-bound controls, and Insercion uses the
    ''' plain class names and makes the service-type lookup required. Edicion and any other state
    ''' get only the shared steps at the end.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        ' Passed to AdicionarItemsmodoAjuste, which replaces it with its own items, so its content
        ' does not matter.
        Dim item As New ListItem
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            ' The range upper-bound boxes are hidden because a single record is shown, not a
            ' range.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_catalogo_tempario.CssClass = "txt_formulario_blo"
            bus_tipoServicio.CssClass = "_blo"
            txt_duracionEstimada.CssClass = "txt_numero_blo"
            rbl_enTaller.CssClass = "rbl_blo"
            rbl_esCiclico.CssClass = "rbl_blo"
            rbl_detieneEquipos.CssClass = "rbl_blo"
            rbl_proyectar.CssClass = "rbl_blo"
            drp_modoAjuste.CssClass = "drp_blo"
            rbl_incluirMenores.CssClass = "rbl_blo"
            txt_horasDetencion.CssClass = "txt_numero_blo"
            txt_periodoHoras.CssClass = "txt_entero_blo"
            rbl_facturaTodo.CssClass = "rbl_blo"
            txt_periodoDias.CssClass = "txt_entero_blo"
            Dim objCat_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Clearing comes first so a search starts with empty boxes and unselected lists, which
            ' f_str_obtenerFiltro skips.
            s_limpiarControles()
            ' Shows the "desde"/"a" labels and upper-bound boxes, turning each main numeric box
            ' into the lower bound of a range.
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_catalogo_tempario.CssClass = "txt_formulario_bus"
            bus_tipoServicio.CssClass = "_bus"
            txt_duracionEstimada.CssClass = "txt_numero_bus"
            rbl_enTaller.CssClass = "rbl_bus"
            rbl_esCiclico.CssClass = "rbl_bus"
            rbl_detieneEquipos.CssClass = "rbl_bus"
            rbl_proyectar.CssClass = "rbl_bus"
            drp_modoAjuste.CssClass = "drp_bus"
            rbl_incluirMenores.CssClass = "rbl_bus"
            txt_horasDetencion.CssClass = "txt_numero_bus"
            txt_periodoHoras.CssClass = "txt_entero_bus"
            rbl_facturaTodo.CssClass = "rbl_bus"
            txt_periodoDias.CssClass = "txt_entero_bus"
            Dim objCat_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            ' In search the price filter accepts the culture's decimal separator, while Insercion
            ' below takes its character set from f_str_validarCaracteres.
            ftb_precioVenta.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insercion Then
            s_ocultarControlesBusqueda()
            ' Makes the service-type lookup mandatory in the "form" validation group.
            s_controlesEdicion()
            txt_catalogo_tempario.CssClass = "txt_formulario"
            bus_tipoServicio.CssClass = ""
            txt_duracionEstimada.CssClass = "txt_numero"
            rbl_enTaller.CssClass = "rbl"
            rbl_esCiclico.CssClass = "rbl"
            rbl_detieneEquipos.CssClass = "rbl"
            rbl_proyectar.CssClass = "rbl"
            drp_modoAjuste.CssClass = "drp"
            rbl_incluirMenores.CssClass = "rbl"
            txt_horasDetencion.CssClass = "txt_numero"
            txt_periodoHoras.CssClass = "txt_entero"
            rbl_facturaTodo.CssClass = "rbl"
            txt_periodoDias.CssClass = "txt_entero"
            Dim objCat_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            ' The price box's accepted characters come from f_str_validarCaracteres here instead
            ' of the culture separator used in the other states.
            ftb_precioVenta.ValidChars = f_str_validarCaracteres()
        End If

        ' Checked after the state blocks because they may have changed the price filter's
        ' ValidChars; under a comma separator the keypress script is attached again.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If

        ' On every state change the modoAjuste list is rebuilt, then the Proyectar visibility is
        ' applied on the server, and the client onclick script is rebuilt last, in that order.
        AdicionarItemsmodoAjuste(item)
        s_esconderSegunEnlaceAProyectar()
        s_esconderSegunProyectar()
    End Sub

    ''' <summary>
    ''' Rebuilds the adjustment-mode list with the values "0", "1" and "2" in that order. Only in
    ''' Busqueda is a leading "seleccione" entry with value "" added and selected, so a search
    ''' without a choice adds no modoAjuste condition. Items.Clear drops any earlier selection, so
    ''' in Insercion and Edicion the record for a_int_idRegistroSeleccionado is loaded again and its
    ''' mode selected; in Consulta nothing is selected after the clear.
    ''' </summary>
    Public Sub AdicionarItemsmodoAjuste(t_item As ListItem)
        drp_modoAjuste.Items.Clear()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            t_item = New ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), "")
            drp_modoAjuste.Items.Add(t_item)
            drp_modoAjuste.SelectedValue = ""
        End If

        ' Each item's text comes from res_controles by name, and its value is the mode number as a
        ' string.
        t_item = New ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "horometroExacto"), CStr(0))
        drp_modoAjuste.Items.Add(t_item)

        t_item = New ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "horometroTempario"), CStr(1))
        drp_modoAjuste.Items.Add(t_item)

        t_item = New ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "cicloTempario"), CStr(2))
        drp_modoAjuste.Items.Add(t_item)

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insercion Or Me.a_enu_estadoFormulario = enu_estadoFormulario.Edicion Then
            Dim objCat_catalogo_tempario As New cat_catalogo_tempario(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            ' The integer mode is converted to its string form to match an item value; only 0, 1
            ' and 2 exist in the list.
            drp_modoAjuste.SelectedValue = objCat_catalogo_tempario.a_int_modoAjuste
        End If

    End Sub
    ''' <summary>
    ''' Hides the ten projection-related labels and inputs with an inline display:none when
    ''' Proyectar is "0", and otherwise writes an empty display value so the elements fall back to
    ''' their default display. An empty selection, as after s_limpiarControles, is not "0", so in
    ''' that case the fields show and the validators below are enabled.
    ''' </summary>
    Public Sub s_esconderSegunEnlaceAProyectar()
        If rbl_proyectar.SelectedValue = "0" Then
            lbl_incluirMenores.Attributes("style") = "display:none"
            lbl_modoAjuste.Attributes("style") = "display:none"
            lbl_periodoDias.Attributes("style") = "display:none"
            lbl_periodoHoras.Attributes("style") = "display:none"
            rbl_incluirMenores.Attributes("style") = "display:none"
            drp_modoAjuste.Attributes("style") = "display:none"
            txt_periodoDias.Attributes("style") = "display:none"
            txt_periodoHoras.Attributes("style") = "display:none"
            lbl_esCiclico.Attributes("style") = "display:none"
            rbl_esCiclico.Attributes("style") = "display:none"
        Else
            lbl_incluirMenores.Attributes("style") = "display:"
            lbl_modoAjuste.Attributes("style") = "display:"
            lbl_periodoDias.Attributes("style") = "display:"
            lbl_periodoHoras.Attributes("style") = "display:"
            rbl_incluirMenores.Attributes("style") = "display:"
            drp_modoAjuste.Attributes("style") = "display:"
            txt_periodoDias.Attributes("style") = "display:"
            txt_periodoHoras.Attributes("style") = "display:"
            lbl_esCiclico.Attributes("style") = "display:"
            rbl_esCiclico.Attributes("style") = "display:"
        End If
        ' The period boxes are required only while they show (Proyectar not "0").
        rfv_periodoDias.Enabled = rbl_proyectar.SelectedValue <> "0"
        ' Both period validators always share one enabled state, copied from the days validator.
        rfv_periodoHoras.Enabled = rfv_periodoDias.Enabled
    End Sub

    ''' <summary>
    ''' Builds the client onclick script of the Proyectar list as a chain of calls. Each
    ''' validar_proyeccion call gets whether the first radio input (ClientID plus "_0", the id
    ''' ASP.NET gives the first item) is checked, plus one target element, covering the same ten
    ''' controls that s_esconderSegunEnlaceAProyectar hides. Two ValidatorEnable calls then set both
    ''' period validators to that same checked state, so the browser mirrors the server rule without
    ''' a postback.
    ''' </summary>
    Public Sub s_esconderSegunProyectar()
        ' The first assignment replaces any previous onclick on the list, including a help-bubble
        ' script; every later line appends with a leading ";".
        rbl_proyectar.Attributes("onclick") = "javascript:validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_incluirMenores.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_modoAjuste.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoDias.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoHoras.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & rbl_incluirMenores.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & drp_modoAjuste.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoDias.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoHoras.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_esCiclico.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & rbl_esCiclico.ClientID & "'));"
        rbl_proyectar.Attributes("onclick") &= ";ValidatorEnable(document.getElementById('" & rfv_periodoDias.ClientID & "'),document.getElementById('" & rbl_proyectar.ClientID & "_0').checked);"
        rbl_proyectar.Attributes("onclick") &= ";ValidatorEnable(document.getElementById('" & rfv_periodoHoras.ClientID & "'),document.getElementById('" & rbl_proyectar.ClientID & "_0').checked);"
        ' The range labels and upper-bound boxes of the two period fields are added only in
        ' Busqueda, the only state in which s_mostrarControlesBusqueda makes them visible and
        ' therefore rendered.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoHoras_busA.ClientID & "'));"
            rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoHoras_busDesde.ClientID & "'));"
            rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoDias_busDesde.ClientID & "'));"
            rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoDias_busA.ClientID & "'));"
            rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoDias_bus.ClientID & "'));"
            rbl_proyectar.Attributes("onclick") &= ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoHoras_bus.ClientID & "'));"

        End If

    End Sub

    ''' <summary>
    ''' Resets every edit field and lookup. Assigning Nothing to SelectedValue clears the list
    ''' selection, so saving skips those lists and f_str_obtenerFiltro adds no condition for them.
    ''' In this file it runs when the form enters Busqueda.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_catalogo_tempario.Text = ""
        bus_tipoServicio.s_limpiar()
        txt_duracionEstimada.Text = ""
        rbl_enTaller.SelectedValue = Nothing
        rbl_esCiclico.SelectedValue = Nothing
        rbl_detieneEquipos.SelectedValue = Nothing
        rbl_proyectar.SelectedValue = Nothing
        rbl_incluirMenores.SelectedValue = Nothing
        drp_modoAjuste.SelectedValue = Nothing
        txt_horasDetencion.Text = ""
        txt_periodoHoras.Text = ""
        rbl_facturaTodo.SelectedValue = Nothing
        txt_periodoDias.Text = ""
        txt_catalogo_codigo.Text = ""
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""

    End Sub

    ''' <summary>
    ''' After the base Focus, the page's SetFocus moves focus to the name box by its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_catalogo_tempario.ClientID)
    End Sub

    ''' <summary>
    ''' Copies an existing record into the controls and decides the form state; an id of zero or
    ''' less is ignored and leaves the controls as they are.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then

            ' The record is loaded for the current user; its uid, not the numeric id, is what
            ' f_bol_registroEditable checks against "cat_catalogo.tempario".
            Dim objCat_catalogo_tempario As New cat_catalogo_tempario(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = objCat_catalogo_tempario.f_str_getUid
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.tempario")

            ' Read-only records load their auxiliary display texts, which the lookups below show
            ' as plain text instead of selecting ids.
            If Not m_bol_registroEditable Then
                objCat_catalogo_tempario.f_str_enlazarAuxiliares()
            End If

            txt_catalogo_tempario.Text = objCat_catalogo_tempario.a_str_catalogo_tempario
            ' An editable record selects the stored id and empties the display text, so the lookup
            ' shows its own text for that id.
            If m_bol_registroEditable Then
                bus_tipoServicio.ValorSeleccionado = objCat_catalogo_tempario.a_int_id_tipoServicio
                bus_tipoServicio.a_str_texto = ""
            Else
                bus_tipoServicio.a_str_texto = objCat_catalogo_tempario.a_str_tipoServicio_aux
            End If

            ' Zero and nonzero end the same way: the stored mode is selected, zero as "0".
            If objCat_catalogo_tempario.a_int_modoAjuste <> 0 Then
                drp_modoAjuste.SelectedValue = objCat_catalogo_tempario.a_int_modoAjuste
            Else
                drp_modoAjuste.SelectedValue = CStr(0)
            End If

            ' "{0:F}" gives fixed-point with two decimals in the current culture, for example 1.5
            ' shows as "1.50" or "1,50", which the culture-based entry filter accepts.
            txt_duracionEstimada.Text = String.Format("{0:F}", objCat_catalogo_tempario.a_dbl_duracionEstimada)
            ' Each boolean maps to the radio value "1" or "0"; s_guardarFormulario converts these
            ' back when saving.
            If objCat_catalogo_tempario.a_bol_enTaller Then
                rbl_enTaller.SelectedValue = "1"
            Else
                rbl_enTaller.SelectedValue = "0"
            End If

            If objCat_catalogo_tempario.a_bol_esCiclico Then
                rbl_esCiclico.SelectedValue = "1"
            Else
                rbl_esCiclico.SelectedValue = "0"
            End If

            If objCat_catalogo_tempario.a_bol_detieneEquipos Then
                rbl_detieneEquipos.SelectedValue = "1"
            Else
                rbl_detieneEquipos.SelectedValue = "0"
            End If

            If objCat_catalogo_tempario.a_bol_proyectar Then
                rbl_proyectar.SelectedValue = "1"
            Else
                rbl_proyectar.SelectedValue = "0"
            End If

            If objCat_catalogo_tempario.a_bol_incluirMenores Then
                rbl_incluirMenores.SelectedValue = "1"
            Else
                rbl_incluirMenores.SelectedValue = "0"
            End If

            txt_horasDetencion.Text = String.Format("{0:F}", objCat_catalogo_tempario.a_dbl_horasDetencion)
            ' Integer periods go into the text boxes through VB's implicit number-to-string
            ' conversion, without formatting.
            txt_periodoHoras.Text = objCat_catalogo_tempario.a_int_periodoHoras

            If objCat_catalogo_tempario.a_bol_facturaTodo Then
                rbl_facturaTodo.SelectedValue = "1"
            Else
                rbl_facturaTodo.SelectedValue = "0"
            End If

            txt_periodoDias.Text = objCat_catalogo_tempario.a_int_periodoDias

            Dim objCat_catalogo As New cat_catalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.Text = objCat_catalogo_tempario.a_str_catalogo_codigo
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = objCat_catalogo_tempario.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = objCat_catalogo_tempario.a_str_familia_aux
            End If

            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = objCat_catalogo_tempario.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = objCat_catalogo_tempario.a_str_subTipoCatalogo_aux
            End If

            txt_codigoInventario.Text = objCat_catalogo_tempario.a_str_codigoInventario
            ' The currency format "{0:C}" adds the culture's currency symbol and grouping, for
            ' example 1234.5 shows as "$1,234.50" under en-US.
            txt_precioVenta.Text = String.Format("{0:C}", objCat_catalogo_tempario.a_dbl_precioVenta)

            ' An editable record that the user may edit opens in Insercion, the state also used
            ' for new entries, and s_guardarFormulario then updates it because its id is not 0;
            ' anything else opens in Consulta.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion
                ElseIf a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the record for the selected id (0 for a new one), overwrites only fields that hold a
    ''' value, then inserts or updates it. Empty text boxes, unselected lists and lookups reporting
    ''' -1 leave the loaded value untouched, so emptying a field in the form keeps the stored value.
    ''' Text is turned into numbers by VB's implicit culture-aware conversion, so a malformed number
    ''' throws here.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim objCat_catalogo_tempario As New cat_catalogo_tempario(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_mensaje As String = ""
        objCat_catalogo_tempario.a_str_catalogo_tempario = txt_catalogo_tempario.Text
        ' A lookup value of -1 stands for no selection; the same test guards familia,
        ' subTipoCatalogo and impuesto below.
        If bus_tipoServicio.ValorSeleccionado <> -1 Then
            objCat_catalogo_tempario.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
        End If

        If txt_duracionEstimada.Text <> "" Then
            objCat_catalogo_tempario.a_dbl_duracionEstimada = txt_duracionEstimada.Text
        End If

        ' VB compares Nothing as an empty string, so an unselected radio list is skipped; the
        ' strings "1" and "0" convert to True and False on assignment.
        If rbl_enTaller.SelectedValue <> Nothing Then
            objCat_catalogo_tempario.a_bol_enTaller = rbl_enTaller.SelectedValue
        End If

        If rbl_esCiclico.SelectedValue <> Nothing Then
            objCat_catalogo_tempario.a_bol_esCiclico = rbl_esCiclico.SelectedValue
        End If

        If rbl_detieneEquipos.SelectedValue <> Nothing Then
            objCat_catalogo_tempario.a_bol_detieneEquipos = rbl_detieneEquipos.SelectedValue
        End If

        If rbl_proyectar.SelectedValue <> Nothing Then
            objCat_catalogo_tempario.a_bol_proyectar = rbl_proyectar.SelectedValue
        End If

        If rbl_incluirMenores.SelectedValue <> Nothing Then
            objCat_catalogo_tempario.a_bol_incluirMenores = rbl_incluirMenores.SelectedValue
        End If

        ' The empty value exists only as the "seleccione" entry added in Busqueda.
        If drp_modoAjuste.SelectedValue <> "" Then
            objCat_catalogo_tempario.a_int_modoAjuste = drp_modoAjuste.SelectedValue
        End If

        If txt_horasDetencion.Text <> "" Then
            objCat_catalogo_tempario.a_dbl_horasDetencion = txt_horasDetencion.Text
        End If

        If txt_periodoHoras.Text <> "" Then
            objCat_catalogo_tempario.a_int_periodoHoras = txt_periodoHoras.Text
        End If

        If rbl_facturaTodo.SelectedValue <> Nothing Then
            objCat_catalogo_tempario.a_bol_facturaTodo = rbl_facturaTodo.SelectedValue
        End If

        If txt_periodoDias.Text <> "" Then
            objCat_catalogo_tempario.a_int_periodoDias = txt_periodoDias.Text
        End If


        Dim objCat_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        objCat_catalogo_tempario.a_str_catalogo_codigo = txt_catalogo_codigo.Text
        ' The inventory code is checked by f_str_validarCodigo with the record id and the current
        ' company for cat_catalogo; a non-empty message is shown in lbl_mensaje and the method
        ' returns before anything is written.
        Dim msjValidacion As String = f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, samm_web.web.f_str_empresaActual("cat_catalogo"))
        If msjValidacion = "" Then
            objCat_catalogo_tempario.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = res_mensajes.codigoNoValido & ": " & msjValidacion
            Exit Sub
        End If

        If bus_familia.ValorSeleccionado <> -1 Then
            objCat_catalogo_tempario.a_int_id_familia = bus_familia.ValorSeleccionado
        End If

        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            objCat_catalogo_tempario.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If

        If bus_impuesto.ValorSeleccionado <> -1 Then
            objCat_catalogo_tempario.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        End If

        If txt_precioVenta.Text <> "" Then
            objCat_catalogo_tempario.a_dbl_precioVenta = txt_precioVenta.Text
        End If


        ' Id 0 means insert, which also takes the license and the current company; any other id
        ' updates the loaded record.
        If a_int_idRegistroSeleccionado = 0 Then
            str_mensaje = objCat_catalogo_tempario.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

        Else
            str_mensaje = objCat_catalogo_tempario.f_strActualizar(Nothing)
        End If

        ' A non-empty message from the business object is raised as an exception prefixed with
        ' errorGuardar, so imbGuardar_Click raises no grid event after a failed write.
        If str_mensaje <> "" Then
            Throw New Exception(res_mensajes.errorGuardar & str_mensaje)
        Else
            ' After a successful write the new or existing id becomes the selected record.
            a_int_idRegistroSeleccionado = objCat_catalogo_tempario.a_int_id

            If Request.QueryString("nx") <> "" Then
                ' When the page was opened with "nx", the opener's capturarNuevoID receives the id
                ' and the call text s_busquedaAvanzada_<nx>() before the window closes; nx passes
                ' through JavaScriptStringEncode before it goes inside the quoted literal.
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                DirectCast(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            ' Refreshes styles, the modoAjuste list and the projection scripts for the current
            ' state once the write succeeded.
            s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Builds the search condition for the grid from the search fields. It starts with "1=1" so
    ''' every condition can be appended with " and " whichever comes first, and with no field filled
    ''' the result is just "1=1". Text fields become LIKE '%...%' with single quotes doubled, and
    ''' lookups at -1 and unselected lists are skipped. Each numeric pair uses the main box as lower
    ''' bound (&gt;=) and the _bus box as upper bound (&lt;=), and non-numeric input adds nothing.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        If txt_catalogo_tempario.Text <> "" Then
            str_filtro &= " and [catalogo.tempario] like '%" & txt_catalogo_tempario.Text.Replace("'", "''") & "%'"
        End If

        If bus_tipoServicio.ValorSeleccionado <> -1 Then
            str_filtro &= " and [id_tipoServicio] =" & bus_tipoServicio.ValorSeleccionado
        End If

        ' Under a comma culture, "1,5" in the main box and "3" in the _bus box add " and
        ' [duracionEstimada] >= 1.5 and [duracionEstimada] <= 3"; the comma becomes a dot for the
        ' query text.
        If txt_duracionEstimada.Text <> "" And IsNumeric(txt_duracionEstimada.Text) Then
            str_filtro &= " and [duracionEstimada] >= " & txt_duracionEstimada.Text.Replace(",", ".")
        End If

        If txt_duracionEstimada_bus.Text <> "" And IsNumeric(txt_duracionEstimada_bus.Text) Then
            str_filtro &= " and [duracionEstimada] <= " & txt_duracionEstimada_bus.Text.Replace(",", ".")
        End If

        ' Radio values "1" or "0" are appended as they are, giving conditions such as " and
        ' [enTaller] = 1".
        If rbl_enTaller.SelectedValue <> "" Then
            str_filtro &= " and [enTaller] = " & rbl_enTaller.SelectedValue
        End If

        If rbl_esCiclico.SelectedValue <> "" Then
            str_filtro &= " and [esCiclico] = " & rbl_esCiclico.SelectedValue
        End If

        If rbl_detieneEquipos.SelectedValue <> "" Then
            str_filtro &= " and [detieneEquipos] = " & rbl_detieneEquipos.SelectedValue
        End If

        If rbl_proyectar.SelectedValue <> "" Then
            str_filtro &= " and [proyectar] = " & rbl_proyectar.SelectedValue
        End If

        If rbl_incluirMenores.SelectedValue <> "" Then
            str_filtro &= " and [incluirMenores] = " & rbl_incluirMenores.SelectedValue
        End If

        If txt_horasDetencion.Text <> "" And IsNumeric(txt_horasDetencion.Text) Then
            str_filtro &= " and [horasDetencion] >= " & txt_horasDetencion.Text.Replace(",", ".")
        End If

        If txt_horasDetencion_bus.Text <> "" And IsNumeric(txt_horasDetencion_bus.Text) Then
            str_filtro &= " and [horasDetencion] <= " & txt_horasDetencion_bus.Text.Replace(",", ".")
        End If

        ' Integer periods are appended without any separator replacement.
        If txt_periodoHoras.Text <> "" And IsNumeric(txt_periodoHoras.Text) Then
            str_filtro &= " and [periodoHoras] >= " & txt_periodoHoras.Text
        End If

        If txt_periodoHoras_bus.Text <> "" And IsNumeric(txt_periodoHoras_bus.Text) Then
            str_filtro &= " and [periodoHoras] <= " & txt_periodoHoras_bus.Text
        End If

        If rbl_facturaTodo.SelectedValue <> "" Then
            str_filtro &= " and [facturaTodo] = " & rbl_facturaTodo.SelectedValue
        End If

        If txt_periodoDias.Text <> "" And IsNumeric(txt_periodoDias.Text) Then
            str_filtro &= " and [periodoDias] >= " & txt_periodoDias.Text
        End If

        If txt_periodoDias_bus.Text <> "" And IsNumeric(txt_periodoDias_bus.Text) Then
            str_filtro &= " and [periodoDias] <= " & txt_periodoDias_bus.Text
        End If

        If txt_catalogo_codigo.Text <> "" Then
            ' Catalog-level fields use column names prefixed with cat_catalogo_tempario_.
            str_filtro &= " and [cat_catalogo_tempario_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        End If

        If bus_familia.ValorSeleccionado <> -1 Then
            str_filtro &= " and [cat_catalogo_tempario_id_familia] =" & bus_familia.ValorSeleccionado
        End If

        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            str_filtro &= " and [cat_catalogo_tempario_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        End If

        If txt_codigoInventario.Text <> "" Then
            str_filtro &= " and [cat_catalogo_tempario_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        End If

        If txt_precioVenta.Text <> "" And IsNumeric(txt_precioVenta.Text) Then
            str_filtro &= " and [cat_catalogo_tempario_precioVenta] >= " & txt_precioVenta.Text.Replace(",", ".")
        End If

        If txt_precioVenta_bus.Text <> "" And IsNumeric(txt_precioVenta_bus.Text) Then
            str_filtro &= " and [cat_catalogo_tempario_precioVenta] <= " & txt_precioVenta_bus.Text.Replace(",", ".")
        End If

        ' The "seleccione" entry's empty value adds no condition; "0", "1" or "2" filter on that
        ' mode.
        If drp_modoAjuste.SelectedValue <> "" Then
            str_filtro &= " and [modoAjuste] = " & drp_modoAjuste.SelectedValue
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Wires help bubbles: clicking or focusing a field calls s_mostrarBocadillo with that field's
    ''' res_campoAyuda text, and text boxes hide the bubble again on blur or keypress. Lookups
    ''' receive their text through textoBocadillo instead of scripts.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_catalogo_tempario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_catalogo_tempario & "')"
        txt_catalogo_tempario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_catalogo_tempario & "')"
        txt_catalogo_tempario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_tempario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_tipoServicio.textoBocadillo = res_campoAyuda.cat_catalogo_tempario_id_tiposervicio
        txt_duracionEstimada.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_duracionestimada & "')"
        txt_duracionEstimada.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_duracionestimada & "')"
        txt_duracionEstimada.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This keypress assignment replaces the one set in s_inicializarControles, so the
        ' pulsaNumero call is appended again under a comma separator; horasDetencion and
        ' precioVenta do the same below.
        txt_duracionEstimada.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_duracionEstimada.ValidChars = ",", " return pulsaNumero(event,this.id);", "")
        rbl_enTaller.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_entaller & "')"
        rbl_enTaller.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_entaller & "')"
        ' For radio lists and the dropdown, document.onmousedown is detached while the pointer is
        ' over the control and restored to ocultar_bocadillo on leave, so clicking inside the list
        ' does not hide the bubble it just opened.
        rbl_enTaller.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_enTaller.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_esCiclico.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_esciclico & "')"
        rbl_esCiclico.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_esciclico & "')"
        rbl_esCiclico.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esCiclico.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_detieneEquipos.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_detieneequipos & "')"
        rbl_detieneEquipos.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_detieneequipos & "')"
        rbl_detieneEquipos.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_detieneEquipos.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' This replaces the Proyectar onclick chain built by s_esconderSegunProyectar until
        ' s_cambiarEstadoControles builds it again.
        rbl_proyectar.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_proyectar & "')"
        rbl_proyectar.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_proyectar & "')"
        rbl_proyectar.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_proyectar.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        rbl_incluirMenores.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_incluirmenores & "')"
        rbl_incluirMenores.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_incluirmenores & "')"
        rbl_incluirMenores.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_incluirMenores.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_horasDetencion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_horasdetencion & "')"
        txt_horasDetencion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_horasdetencion & "')"
        txt_horasDetencion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_horasDetencion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_horasDetencion.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

        txt_periodoHoras.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_periodohoras & "')"
        txt_periodoHoras.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_periodohoras & "')"
        txt_periodoHoras.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_periodoHoras.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_facturaTodo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_facturatodo & "')"
        rbl_facturaTodo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_facturatodo & "')"
        rbl_facturaTodo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_facturaTodo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_periodoDias.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_periododias & "')"
        txt_periodoDias.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_periododias & "')"
        txt_periodoDias.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_periodoDias.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_catalogo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_familia.textoBocadillo = res_campoAyuda.cat_catalogo_id_familia

        bus_subTipoCatalogo.textoBocadillo = res_campoAyuda.cat_catalogo_id_subtipocatalogo

        txt_codigoInventario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_codigoInventario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_precioVenta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_precioVenta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

        drp_modoAjuste.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_modoajuste & "')"
        drp_modoAjuste.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tempario_modoajuste & "')"
        drp_modoAjuste.Attributes("onmouseover") = "document.onmousedown = null;"
        drp_modoAjuste.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Clears only the onclick and onfocus scripts and the lookup bubble texts; blur, keypress and
    ''' mouse handlers stay, so a comma culture keeps its pulsaNumero keypress call. Clearing
    ''' rbl_proyectar's onclick also removes its client projection script until
    ''' s_esconderSegunProyectar runs again.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_catalogo_tempario.Attributes("onclick") = ""
        txt_catalogo_tempario.Attributes("onfocus") = ""
        bus_tipoServicio.textoBocadillo = ""
        txt_duracionEstimada.Attributes("onclick") = ""
        txt_duracionEstimada.Attributes("onfocus") = ""
        rbl_enTaller.Attributes("onclick") = ""
        rbl_enTaller.Attributes("onfocus") = ""
        rbl_esCiclico.Attributes("onclick") = ""
        rbl_esCiclico.Attributes("onfocus") = ""
        rbl_detieneEquipos.Attributes("onclick") = ""
        rbl_detieneEquipos.Attributes("onfocus") = ""
        rbl_proyectar.Attributes("onclick") = ""
        rbl_proyectar.Attributes("onfocus") = ""
        rbl_incluirMenores.Attributes("onclick") = ""
        rbl_incluirMenores.Attributes("onfocus") = ""
        drp_modoAjuste.Attributes("onclick") = ""
        drp_modoAjuste.Attributes("onfocus") = ""
        txt_horasDetencion.Attributes("onclick") = ""
        txt_horasDetencion.Attributes("onfocus") = ""
        txt_periodoHoras.Attributes("onclick") = ""
        txt_periodoHoras.Attributes("onfocus") = ""
        rbl_facturaTodo.Attributes("onclick") = ""
        rbl_facturaTodo.Attributes("onfocus") = ""
        txt_periodoDias.Attributes("onclick") = ""
        txt_periodoDias.Attributes("onfocus") = ""
        txt_catalogo_codigo.Attributes("onclick") = ""
        txt_catalogo_codigo.Attributes("onfocus") = ""
        bus_familia.textoBocadillo = ""
        bus_subTipoCatalogo.textoBocadillo = ""
        txt_codigoInventario.Attributes("onclick") = ""
        txt_codigoInventario.Attributes("onfocus") = ""
        txt_precioVenta.Attributes("onclick") = ""
        txt_precioVenta.Attributes("onfocus") = ""
    End Sub
#Region "Métodos auxiliares"


    ''' <summary>
    ''' Shows the "desde"/"a" labels and the upper-bound boxes of the five range fields; the main
    ''' boxes then act as lower bounds in f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_duracionEstimada_busDesde.Text = res_controles.desde
        lbl_duracionEstimada_busA.Text = res_controles.a
        lbl_duracionEstimada_busDesde.Visible = True
        lbl_duracionEstimada_busA.Visible = True
        txt_duracionEstimada_bus.Visible = True
        lbl_horasDetencion_busDesde.Text = res_controles.desde
        lbl_horasDetencion_busA.Text = res_controles.a
        lbl_horasDetencion_busDesde.Visible = True
        lbl_horasDetencion_busA.Visible = True
        txt_horasDetencion_bus.Visible = True
        lbl_periodoHoras_busDesde.Text = res_controles.desde
        lbl_periodoHoras_busA.Text = res_controles.a
        lbl_periodoHoras_busDesde.Visible = True
        lbl_periodoHoras_busA.Visible = True
        txt_periodoHoras_bus.Visible = True
        lbl_periodoDias_busDesde.Text = res_controles.desde
        lbl_periodoDias_busA.Text = res_controles.a
        lbl_periodoDias_busDesde.Visible = True
        lbl_periodoDias_busA.Visible = True
        txt_periodoDias_bus.Visible = True
        lbl_precioVenta_busDesde.Text = res_controles.desde
        lbl_precioVenta_busA.Text = res_controles.a
        lbl_precioVenta_busDesde.Visible = True
        lbl_precioVenta_busA.Visible = True
        txt_precioVenta_bus.Visible = True

    End Sub

    ''' <summary>
    ''' Hides the same range controls outside search; controls with Visible set to False are not
    ''' rendered to the page.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_duracionEstimada_busDesde.Visible = False
        lbl_duracionEstimada_busA.Visible = False
        txt_duracionEstimada_bus.Visible = False
        lbl_horasDetencion_busDesde.Visible = False
        lbl_horasDetencion_busA.Visible = False
        txt_horasDetencion_bus.Visible = False
        lbl_periodoHoras_busDesde.Visible = False
        lbl_periodoHoras_busA.Visible = False
        txt_periodoHoras_bus.Visible = False
        lbl_periodoDias_busDesde.Visible = False
        lbl_periodoDias_busA.Visible = False
        txt_periodoDias_bus.Visible = False
        lbl_precioVenta_busDesde.Visible = False
        lbl_precioVenta_busA.Visible = False
        txt_precioVenta_bus.Visible = False


    End Sub

    ''' <summary>
    ''' The service type is the only field this file makes required, and only in Insercion.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_tipoServicio.a_str_grupoValidacion = "form"
        bus_tipoServicio.a_bln_obligatorio = True
    End Sub

    ''' <summary>
    ''' Consulta and Busqueda drop that requirement, so viewing or searching without a service type
    ''' passes validation.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_tipoServicio.a_bln_obligatorio = False
    End Sub

#End Region

#End Region

End Class
End Namespace
