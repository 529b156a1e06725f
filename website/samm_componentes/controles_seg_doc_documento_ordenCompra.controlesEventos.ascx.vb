Imports website.samm_web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica


Namespace samm_componentes

Partial Class controles_seg_doc_documento_ordenCompra
    Inherits website.samm_web.formularioASCX

    '''<summary>
    '''Control chb_ayudaCampo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control txt_prefijo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_id_subtipoDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_subtipoDocumento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_subtipoDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_fecha_fh.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fecha_fh As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_fecha_fhCopia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents fec_fecha_fhCopia As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_fechaCierre_ff.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaCierre_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_id_prioridadDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_prioridadDocumento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_prioridadDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_prioridadDocumento As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_fechaLimite_fh.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaLimite_fh As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_id_documento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_documento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_id_tercero_cliente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_tercero_cliente As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_id_sucursal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_sucursal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_id_tercero_proveedor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_tercero_proveedor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tercero_proveedor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_tercero_proveedor As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control busContactos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents busContactos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

    '''<summary>
    '''Control lbl_fechaSugerida_fh.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaSugerida_fh As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_documento_ordenCompra.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_documento_ordenCompra As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_direccionEntrega.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_direccionEntrega As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_telefonoEntrega.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_telefonoEntrega As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_asunto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_asunto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_id_formaPago.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_formaPago As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fechaPago_ff.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_fechaPago_ff As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control td_cot_trm.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_cot_trm As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control lbl_cot_trm.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_cot_trm As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_cot_trm.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_cot_trm As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_cot_trm.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_cot_trm As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_id_estadoTipoDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_estadoTipoDocumento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_estadoTipoDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_estadoTipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_id_motivoestado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_motivoestado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_motivoestado.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_motivoestado As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control vlsFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    '''<summary>
    '''Control hddEstadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control Bocadillo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' Sent as the argument of the "guardarRegistro" command after a save that leaves lbl_mensaje
    ''' empty.
    ''' </summary>
    Private a_str_argumento As String

#Region "Eventos"
    ''' <summary>
    ''' Startup scripts are registered on every load, postbacks included, because each registration
    ''' is emitted only with the response of the request that makes it. Script includes are
    ''' registered only on the first load.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The client ID of the save button is passed to restaurar_enter. Moving the button into
        ' another naming container changes that ID.
        ScriptManager.RegisterStartupScript(Page, Me.GetType, "JavaScript", "javascript:restaurar_enter('" & imbGuardar.ClientID & "');", True)
        ' FindControl must find a child named dv_fecha inside fec_fecha_fhCopia. If it is renamed,
        ' FindControl returns Nothing and reading ClientID throws. setAttribute replaces the whole
        ' class attribute of that element, dropping any classes it had before.
        ScriptManager.RegisterStartupScript(Page, Page.GetType, "noVisibleFechaCopia", "document.getElementById('" & fec_fecha_fhCopia.FindControl("dv_fecha").ClientID & "').setAttribute('class', 'fec_fecha_fhCopiaOcultar');", True)

        If Not IsPostBack Then
            ' The version query string makes the browser fetch the file again whenever
            ' Aplicacion.f_str_version changes. Keying on GetType(Page) with a fixed name means
            ' another control registering the same key on this page does not add a second include.
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Documentos", "../../js/Documento/Documentos.js?" & Aplicacion.f_str_version)
            ScriptManager.RegisterClientScriptInclude(Page, GetType(Page), "Envio", "../../js/Documento/EnvioCorreos.js?" & Aplicacion.f_str_version)
            s_estrategiaDocumento()
            s_inicializarControles()
        End If
        ' Runs with no argument on every load. The currency lookup calls the same function with
        ' its selected value, and the save handler registers it again after its postback.
        ScriptManager.RegisterStartupScript(Page, Me.GetType, "TRMmostrarComprar", "TRMmostrarComprar();", True)
    End Sub
    'Guardar
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only the Copiar and Original states save. Consulta refreshes the grid with the form
        ' filter, and any other state does nothing here except re-register the script below.
        If a_enu_estadoFormulario = enu_estadoFormulario.Copiar Or a_enu_estadoFormulario = enu_estadoFormulario.Original Then
            s_guardarFormulario()
            ' Success is judged only by lbl_mensaje being empty. Any text in it when this check
            ' runs, whatever set it, skips both the grid refresh and the toolbar update.
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", a_str_argumento))
                ' The master page must hold an UpdatePanel with the ID upp_barra. If FindControl
                ' returns Nothing, the Update call throws a NullReferenceException, and a control
                ' of another type makes the cast throw. UpdatePanel.Update also throws when that
                ' panel's UpdateMode is Always.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            'Se Actualiza la Consulta con el filtro del Formulario
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
        ' Registered with this control and Page's type, while Page_Load uses Page and this
        ' control's type. The two registrations are keyed separately, so both can be emitted on a
        ' save postback.
        ScriptManager.RegisterStartupScript(Me, Page.GetType, "TRMmostrarComprar", "TRMmostrarComprar();", True)
    End Sub

    ''' <summary>
    ''' Runs on the postback that carries the changed box. The tooltips are added or removed to
    ''' match its new checked state.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region
#Region "Métodos"
    ''' <summary>
    ''' Page_Load calls this only on the first request. Whatever it sets must be carried across
    ''' postbacks by each control's own state.
    ''' </summary>
    Public Sub s_inicializarControles()
        camposRequeridosObligatorios()

        lbl_documento_ordenCompra.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_documento_ordencompra")
        lbl_telefonoEntrega.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_telefonoentrega")
        lbl_direccionEntrega.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_direccionentrega")
        lbl_asunto.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_asunto")
        lbl_observaciones.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_observaciones")
        lbl_fechaPago_ff.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_fechapago_ff")
        lbl_solicitante.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_solicitante")
        lbl_id_formaPago.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_id_formapago")

        ' This key is spelled with a capital C, unlike the keys above it. Keep its spelling in
        ' step with the resource entry.
        lbl_id_sucursal.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordenCompra_id_sucursal")
        lbl_documento_codigo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento_codigo")

        'Total
        lbl_subtotal.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_subtotal")
        ' Assigning ValidChars replaces any characters given in markup. Beyond the extender's
        ' filter type, only the current culture's currency decimal separator is accepted. Under a
        ' culture whose separator is ",", the field takes "1234,56" but blocks the "." in
        ' "1234.56" or "1.234,56". This runs only on the first load, so the culture of that
        ' request fixes the separator until the page is loaded again.
        ftb_subtotal.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' The keypress hook is attached only when the separator is exactly ","; any other
        ' separator leaves the field with the extender filter alone. Setting the attribute
        ' overwrites an onkeypress given in markup. The same pattern repeats for each amount field
        ' below.
        If ftb_subtotal.ValidChars = "," Then
            txt_subtotal.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_descuento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_descuento")
        ftb_descuento.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_descuento.ValidChars = "," Then
            txt_descuento.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_iva.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_iva")
        ftb_iva.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_iva.ValidChars = "," Then
            txt_iva.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_total.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_total")
        ftb_total.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_total.ValidChars = "," Then
            txt_total.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_costo.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_costo")
        ftb_costo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_rentabilidad.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_rentabilidad")
        ftb_rentabilidad.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_rentabilidad.ValidChars = "," Then
            txt_rentabilidad.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        ' txt_trm and txt_cot_trm share one label key, but only txt_trm gets a separator filter
        ' here. txt_cot_trm is checked only by rfv_cot_trm, which tests that it is not empty.
        lbl_trm.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_trm")
        lbl_cot_trm.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_trm")
        ftb_trm.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_trm.ValidChars = "," Then
            txt_trm.Attributes.Item("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        lbl_fecha_fh.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fecha_fh")
        lbl_fechaSugerida_fh.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechasugerida_fh")
        lbl_fechaCierre_ff.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechacierre_ff")
        lbl_fechaLimite_fh.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_fechalimite_fh")
        lbl_id_subtipoDocumento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_subtipodocumento")
        ' This label is read from res_etiquetas_doc rather than res_metadata.
        lbl_id_tercero_cliente.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "comprador")
        lbl_id_documento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_documento")
        lbl_id_tercero_proveedor.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_tercero_proveedor")
        lbl_id_prioridadDocumento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_prioridaddocumento")
        lbl_id_moneda.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_moneda")
        lbl_id_estadoTipoDocumento.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_estadotipodocumento")
        lbl_id_motivoestado.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_id_motivoestado")
        vlsFormulario.HeaderText = f_str_textoDesdeArchivoRecurso("res_mensajes", "camposObligatorios")

        ' Concatenating the enum gives its numeric value, not its name, so this filter reads
        ' "id_tipoDocumento=" followed by that number. Renumbering enu_tipoDocumento changes which
        ' rows match here and in the priority filter below.
        bus_estadoTipoDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.Orden_de_Compra
        ' The subtype filter comes from the base class and is bound at once. The state and
        ' priority lookups get their filters here but are not bound in this method.
        bus_subtipoDocumento.a_str_filtros = MyBase.f_str_obtenerFiltroDocumento(enu_tipoDocumento.Orden_de_Compra)
        bus_subtipoDocumento.s_enlazar()
        bus_prioridadDocumento.a_str_filtros = "id_tipoDocumento=" & enu_tipoDocumento.Orden_de_Compra

        txt_prefijo.Style("text-align") = "right"

        ' These two client IDs are cleared only in Consulta. In other states they keep the values
        ' they already hold.
        If a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            bus_subtipoDocumento.a_str_clientIDTxtPrefijo = ""
            bus_prioridadDocumento.a_str_clientIDTxtHoraLimite = ""
        End If

        ' Only terceros with esProveedor=1 appear in the supplier lookup, and the lookup is bound
        ' right after the filter is set.
        bus_tercero_proveedor.a_str_filtros = "esProveedor=1"
        bus_tercero_proveedor.s_enlazar()

        ' Set before s_cambiarEstadoControles, so that call sees the state lookup as optional.
        bus_estadoTipoDocumento.a_bln_obligatorio = False
        s_cambiarEstadoControles()

        ' The currency lookup passes its selected value to TRMmostrarComprar on every change,
        ' while the load-time call passes none. The function is therefore reached both with and
        ' without an argument.
        bus_moneda.a_str_onClientDropChange = "TRMmostrarComprar(this.value);"

        ' The contact filter depends on whether f_bol_usuarioHijo is true for the current user.
        ' Otherwise the temporary contact filter is cleared to an empty string.
        If Aplicacion.f_bol_usuarioHijo(f_int_usuarioActual()) Then
            s_filtroContacto("")
        Else
            busContactos.a_str_filtroTemporal = ""
        End If
    End Sub

#End Region
End Class
End Namespace
