' Drives one form for a spare-part catalogue record in three states read from the base class:
' Consultar (read-only), Buscar (search) and CrearModificar (create or edit). On the first request
' Page_Load sets labels and input filters, then s_enlazar loads the record named by the "id" query
' value and picks the state from editability and permissions. s_cambiarEstadoControles restyles
' the controls and shows or hides the search range boxes for the current state. The image button
' either saves through s_guardarFormulario or builds a WHERE-style filter through
' f_str_obtenerFiltro, and in both cases raises OnActualizaGrilla so the host can refresh its
' grid. The selected record id, uid and form state are shared with the base formularioASCX.
Imports samm_logica
Imports website.samm_web
Imports System.Web.UI.WebControls


Namespace samm_componentes
''' <summary>
''' Members used with Me. but not declared here, such as a_enu_estadoFormulario,
''' a_int_idRegistroSeleccionado, a_str_uid, a_bln_puedeCrear, a_bln_puedeEditar and
''' OnActualizaGrilla, come from formularioASCX.
''' </summary>
Public Class controles_jalvirio_cat_catalogo_repuesto_N
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_catalogo_repuesto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_catalogo_repuesto As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' The rfv_ validators guard required inputs; the ValidationSummary gets its header from
    ''' res_mensajes in s_inicializarControles.
    ''' </summary>
    Protected WithEvents rfv_catalogo_repuesto As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_codigoInventario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_codigoInventario As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_codigoInventario As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_catalogo_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_catalogo_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_catalogo_codigo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_id_marca As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Each bus_ lookup reports its choice through ValorSeleccionado, and this class treats -1 as
    ''' "nothing selected" when saving and when filtering.
    ''' </summary>
    Protected WithEvents bus_marca As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_familia As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_familia As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_subTipoCatalogo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_subTipoCatalogo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_impuesto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_impuesto As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_unidad As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_unidad As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_precioVenta As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' In search mode the main textbox of a numeric field is the lower bound and its _bus twin is
    ''' the upper bound; these labels show the "from" and "to" captions next to them.
    ''' </summary>
    Protected WithEvents lbl_precioVenta_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_precioVenta_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_precioVenta As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_precioVenta_bus As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' FilteredTextBoxExtenders restrict keystrokes; their ValidChars are set from the current
    ''' culture's currency decimal separator or from Aplicacion.f_str_validarCaracteres, depending
    ''' on the state.
    ''' </summary>
    Protected WithEvents ftb_precioVenta As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_precioVenta_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_peso As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_peso As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_garantiaDias As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_garantiaDias_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_garantiaDias_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_garantiaDias As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_garantiaDias_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_garantiaDias As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_garantiaDias_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_garantiaHoras As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_garantiaHoras_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_garantiaHoras_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_garantiaHoras As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_garantiaHoras_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_garantiaHoras As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_garantiaHoras_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_tiempoConsecucion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_tiempoConsecucion_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_tiempoConsecucion_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_tiempoConsecucion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_tiempoConsecucion_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_tiempoConsecucion As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_tiempoConsecucion_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_esNacional As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_esNacional As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_esNacional As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_vigente As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_vigente As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_vigente As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo

    ''' <summary>
    ''' Set only in s_enlazar from Aplicacion.f_bol_registroEditable and read only there; as a plain
    ''' field it is not kept across postbacks and starts as False on each request.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Métodos"

    ''' <summary>
    ''' Runs setup and binding only on the first request, so values the user typed survive
    ''' postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then
            s_inicializarControles()
            ' In VB a missing query value (Nothing) compares equal to "", so no binding happens
            ' without an id; a present value is converted implicitly to Integer, and a non-numeric
            ' one raises a conversion exception.
            If (Request.QueryString("id") <> "") Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Outcome depends on the state: CrearModificar saves then raises "guardarRegistro" with an
    ''' empty argument; Buscar raises "ActualizaGrilla" with the filter text; Consultar does
    ''' nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.CrearModificar Then
            ' If the save stops early on an invalid inventory code, the event below is still
            ' raised; an exception thrown by a failed insert or update skips it.
            s_guardarFormulario()
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' The checkbox switches the help bubbles on every field on or off; see establecerToolTipAyuda
    ''' and quitarToolTipAyuda.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Función Interfaz IFormularioWEB"

    ''' <summary>
    ''' Fills captions from resource files and prepares client-side numeric input; called once from
    ''' Page_Load on the first request.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_catalogo_repuesto.Text = Resources.res_metadata.cat_catalogo_repuesto_catalogo_repuesto
        lbl_id_marca.Text = Resources.res_metadata.cat_catalogo_repuesto_id_marca
        lbl_garantiaDias.Text = Resources.res_metadata.cat_catalogo_repuesto_garantiadias
        lbl_garantiaHoras.Text = Resources.res_metadata.cat_catalogo_repuesto_garantiahoras
        lbl_vigente.Text = Resources.res_metadata.cat_catalogo_repuesto_vigente

        lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
        lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa
        lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto
        lbl_id_unidad.Text = Resources.res_metadata.cat_catalogo_id_unidad
        ' The weight caption is looked up by resource file and key name through the web helper
        ' instead of a strongly typed resource property.
        lbl_peso.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_peso")

        ftb_precioVenta_bus.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_precioVenta.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' Only when the culture uses a comma as decimal separator do the price boxes also get the
        ' pulsaNumero keypress script; the search box passes the separator explicitly as the fifth
        ' argument.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
            txt_precioVenta_bus.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id,false,false,'" + Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');")
        End If

        ' The weight box gets the pulsaNumero script whatever the culture, always passing the
        ' current separator.
        txt_peso.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id,false,false,'" + Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator + "');")

        ' Restricts the subtype lookup with the fixed filter string "id_tipoCatalogo=2".
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 2
        lbl_tiempoConsecucion.Text = Resources.res_metadata.cat_catalogo_tiempoconsecucion
        lbl_esNacional.Text = Resources.res_metadata.cat_catalogo_esnacional
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Calls the base version first, then applies per-state CSS suffixes: "_blo" for read-only,
    ''' "_bus" for search and no suffix for editing, to every field, plus state-specific visibility
    ''' and validation.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Read-only state hides the range boxes and drops the brand requirement so nothing can
        ' block a postback.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_catalogo_repuesto.CssClass = "txt_formulario_blo"
            bus_marca.CssClass = "_blo"
            txt_garantiaDias.CssClass = "txt_entero_blo"
            txt_garantiaHoras.CssClass = "txt_entero_blo"
            rbl_vigente.CssClass = "rbl_blo"

            Dim catalogo As New capadatos.samm_datos.cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_peso.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
            bus_impuesto.CssClass = "_blo"

        End If

        ' Entering search clears the inputs first so the filter starts from an empty form, then
        ' shows the upper-bound boxes.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_catalogo_repuesto.CssClass = "txt_formulario_bus"
            bus_marca.CssClass = "_bus"
            txt_garantiaDias.CssClass = "txt_entero_bus"
            txt_garantiaHoras.CssClass = "txt_entero_bus"
            rbl_vigente.CssClass = "rbl_bus"
            Dim catalogo As New capadatos.samm_datos.cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual())

            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_peso.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            bus_impuesto.CssClass = "_bus"

            ftb_precioVenta.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        ' Editing hides the range boxes and makes the brand lookup required in the "form"
        ' validation group.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.CrearModificar Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()
            txt_catalogo_repuesto.CssClass = "txt_formulario"
            bus_marca.CssClass = ""
            txt_garantiaDias.CssClass = "txt_entero"
            txt_garantiaHoras.CssClass = "txt_entero"
            rbl_vigente.CssClass = "rbl"

            Dim catalogo As New capadatos.samm_datos.cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_peso.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            bus_impuesto.CssClass = ""

            ' In edit mode the allowed price characters come from
            ' Aplicacion.f_str_validarCaracteres instead of the culture separator used in search
            ' mode.
            ftb_precioVenta.ValidChars = Aplicacion.f_str_validarCaracteres()

        End If


        ' Rechecked after the state blocks because ValidChars may have just changed; the keypress
        ' script is attached only when the resulting allowed characters are exactly a comma.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If

    End Sub

    ''' <summary>
    ''' Resets the main inputs; called when entering search mode so no loaded record values leak
    ''' into the filter.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_catalogo_repuesto.Text = ""
        bus_marca.s_limpiar()
        txt_garantiaDias.Text = ""
        txt_garantiaHoras.Text = ""
        ' Setting SelectedValue to Nothing clears the radio selection instead of choosing an item.
        rbl_vigente.SelectedValue = Nothing

        txt_catalogo_codigo.Text = ""
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""
        txt_tiempoConsecucion.Text = ""
        rbl_esNacional.SelectedValue = Nothing

    End Sub

    ''' <summary>
    ''' Sends client focus to the part-name box after the base focus logic.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_catalogo_repuesto.ClientID)
    End Sub

    ''' <summary>
    ''' Loads a record into the controls and decides the form state; ids of zero or less leave the
    ''' form untouched.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            Dim repuesto As New capadatos.samm_datos.cat_catalogo_repuesto(p_int_idRegistro, web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid, not the numeric id, is what the editability check below uses, together with
            ' the fixed table key "cat_catalogo.repuesto".
            a_str_uid = repuesto.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.repuesto")

            ' For non-editable records the auxiliary descriptions are loaded so lookups can show
            ' plain text instead of a selectable id.
            If Not m_bol_registroEditable Then
                repuesto.f_str_enlazarAuxiliares()
            End If
            txt_catalogo_repuesto.Text = repuesto.a_str_catalogo_repuesto
            ' Editable: the lookup gets the id and its text is cleared so it shows its own
            ' description; read-only: only the auxiliary text is shown and no id is selected.
            If m_bol_registroEditable Then
                bus_marca.ValorSeleccionado = repuesto.a_int_id_marca
                bus_marca.a_str_texto = ""
            Else
                bus_marca.a_str_texto = repuesto.a_str_marca_aux
            End If

            txt_garantiaDias.Text = repuesto.a_int_garantiaDias
            txt_garantiaHoras.Text = repuesto.a_int_garantiaHoras
            ' Booleans map to radio values "1" and "0", the same strings CBool converts back in
            ' s_guardarFormulario.
            If repuesto.a_bol_vigente = True Then
                rbl_vigente.SelectedValue = 1
            Else
                rbl_vigente.SelectedValue = 0
            End If


            ' A second entity for the same id is loaded because the tax id shown below is read
            ' from the catalogue entity, not from the spare-part one.
            Dim catalogo As New capadatos.samm_datos.cat_catalogo(p_int_idRegistro, web.f_int_usuarioActual())
            txt_catalogo_codigo.Text = repuesto.a_str_catalogo_codigo
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = repuesto.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = repuesto.a_str_familia_aux
            End If
            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = repuesto.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = repuesto.a_str_subTipoCatalogo_aux
            End If
            txt_peso.Text = repuesto.a_dbl_peso

            bus_impuesto.ValorSeleccionado = catalogo.a_int_id_impuesto
            txt_codigoInventario.Text = repuesto.a_str_codigoInventario
            ' Price is shown with the "C" format in the current culture, for example 1234.5 under
            ' en-US becomes "$1,234.50".
            txt_precioVenta.Text = String.Format("{0:C}", repuesto.a_dbl_precioVenta)
            txt_tiempoConsecucion.Text = repuesto.a_int_tiempoConsecucion
            If (repuesto.a_bol_esNacional = True) Then
                rbl_esNacional.SelectedValue = 1
            Else
                rbl_esNacional.SelectedValue = 0
            End If

            ' Editable records open for editing only with the matching permission (create for id
            ' 0, edit for a positive id); otherwise, and always for non-editable records, the form
            ' is read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.CrearModificar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.CrearModificar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies the inputs onto the entity loaded for the current id (0 means new), validates the
    ''' inventory code, inserts or updates, then closes the popup window with a script.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim repuesto As New capadatos.samm_datos.cat_catalogo_repuesto(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Dim str_error As String = ""
        repuesto.a_str_catalogo_repuesto = txt_catalogo_repuesto.Text
        ' Empty inputs and unselected lookups (-1) are skipped, so the entity keeps whatever value
        ' it loaded for that field.
        If bus_marca.ValorSeleccionado <> -1 Then
            repuesto.a_int_id_marca = bus_marca.ValorSeleccionado
        End If

        If txt_garantiaDias.Text <> "" Then
            repuesto.a_int_garantiaDias = txt_garantiaDias.Text
        End If
        If txt_garantiaHoras.Text <> "" Then
            repuesto.a_int_garantiaHoras = txt_garantiaHoras.Text
        End If
        ' A radio list with no choice returns "", which equals Nothing in VB string comparison, so
        ' the flag is left as loaded; "1" and "0" convert to True and False.
        If rbl_vigente.SelectedValue <> Nothing Then
            repuesto.a_bol_vigente = CBool(rbl_vigente.SelectedValue)
        End If

        ' Weight is reset to 0 first so an empty box saves 0 rather than the loaded value.
        repuesto.a_dbl_peso = 0
        If txt_peso.Text <> "" Then
            repuesto.a_dbl_peso = txt_peso.Text
        End If


        Dim datosCatalogo As New capadatos.samm_datos.cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        repuesto.a_str_catalogo_codigo = txt_catalogo_codigo.Text

        'VALIDAR EL CODIGO -------------------------------------------------------
        Dim str_validacion As String = Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, web.f_str_empresaActual("cat_catalogo"))
        ' The validator returns an empty string for an accepted code; otherwise its text is shown
        ' after the "invalid code" message and the method returns without saving anything, after
        ' the fields above were set only on the in-memory entity.
        If str_validacion = "" Then
            repuesto.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & str_validacion
            Exit Sub
        End If
        '------------------------------------------------------------------------------
        If bus_impuesto.ValorSeleccionado <> -1 Then
            repuesto.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        End If
        If bus_unidad.ValorSeleccionado <> -1 Then
            repuesto.a_int_id_unidad = bus_unidad.ValorSeleccionado
        End If
        If bus_familia.ValorSeleccionado <> -1 Then
            repuesto.a_int_id_familia = bus_familia.ValorSeleccionado
        End If
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            repuesto.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If
        If txt_precioVenta.Text <> "" Then
            repuesto.a_dbl_precioVenta = txt_precioVenta.Text
        End If
        If txt_tiempoConsecucion.Text <> "" Then
            repuesto.a_int_tiempoConsecucion = txt_tiempoConsecucion.Text
        End If
        If rbl_esNacional.SelectedValue <> Nothing Then
            repuesto.a_bol_esNacional = CBool(rbl_esNacional.SelectedValue)
        End If

        ' Id 0 inserts with the current licence and company; any other id updates the existing
        ' row.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_error = repuesto.f_strInsertar(samm_web.web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
        Else
            str_error = repuesto.f_strActualizar(Nothing)
        End If

        ' A non-empty error text from the data layer becomes an exception prefixed with the
        ' save-error message.
        If Not str_error = "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_error)
        Else
            ' After an insert the entity holds the new id, which becomes the selected record.
            Me.a_int_idRegistroSeleccionado = repuesto.a_int_id
            ' When opened from a lookup with "nx", the new id goes back to the opener, e.g. id 57
            ' and nx "marca" produce capturarNuevoID('57','s_busquedaAvanzada_marca()'); nx is
            ' JavaScript-encoded because it sits inside a quoted script string.
            If Not Request.QueryString("nx") = "" Then
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            ' Reapplies the state styling for the saved record.
            s_cambiarEstadoControles()
        End If

    End Sub

    ''' <summary>
    ''' Builds a SQL condition string from the search inputs; each filled field appends " and ..."
    ''' to the neutral "1=1", so an empty form yields just "1=1".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim filtro As String = "1=1"

        ' Text fields match anywhere with like '%...%' after doubling single quotes, so O'Brien
        ' becomes 'O''Brien' inside the literal.
        If txt_catalogo_repuesto.Text <> "" Then
            filtro = filtro & " and [catalogo.repuesto] like '%" & txt_catalogo_repuesto.Text.Replace("'", "''") & "%'"
        End If
        If bus_marca.ValorSeleccionado <> -1 Then
            filtro = filtro & " and [id_marca] =" & (bus_marca.ValorSeleccionado)
        End If
        ' Range pairs: the main box gives ">=" and the _bus box gives "<=", e.g. 30 and 90 give
        ' "[garantiaDias] >= 30 and [garantiaDias] <= 90".
        If txt_garantiaDias.Text <> "" Then
            filtro = filtro & " and [garantiaDias] >= " & f_str_numeroFiltro(txt_garantiaDias.Text)
        End If
        If txt_garantiaDias_bus.Text <> "" Then
            filtro = filtro & " and [garantiaDias] <= " & f_str_numeroFiltro(txt_garantiaDias_bus.Text)
        End If
        If txt_garantiaHoras.Text <> "" Then
            filtro = filtro & " and [garantiaHoras] >= " & f_str_numeroFiltro(txt_garantiaHoras.Text)
        End If
        If txt_garantiaHoras_bus.Text <> "" Then
            filtro = filtro & " and [garantiaHoras] <= " & f_str_numeroFiltro(txt_garantiaHoras_bus.Text)
        End If
        ' Radio values "1" or "0" are appended as they are; an unselected list returns "" and adds
        ' nothing.
        If rbl_vigente.SelectedValue <> "" Then
            filtro = filtro & " and [vigente] = " & rbl_vigente.SelectedValue
        End If

        If txt_catalogo_codigo.Text <> "" Then
            filtro = filtro & " and [cat_catalogo_repuesto_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_familia.ValorSeleccionado <> -1 Then
            filtro = filtro & " and [cat_catalogo_repuesto_id_familia] =" & (bus_familia.ValorSeleccionado)
        End If
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            filtro = filtro & " and [cat_catalogo_repuesto_id_subTipoCatalogo] =" & (bus_subTipoCatalogo.ValorSeleccionado)
        End If
        If txt_codigoInventario.Text <> "" Then
            filtro = filtro & " and [cat_catalogo_repuesto_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        End If
        If txt_precioVenta.Text <> "" Then
            ' Commas become dots before parsing because Val only reads '.' as decimal point, so
            ' "12,5" filters as 12.5.
            filtro = filtro & " and [cat_catalogo_repuesto_precioVenta] >= " & f_str_numeroFiltro(txt_precioVenta.Text.Replace(",", "."))
        End If
        If txt_precioVenta_bus.Text <> "" Then
            filtro = filtro & " and [cat_catalogo_repuesto_precioVenta] <= " & f_str_numeroFiltro(txt_precioVenta_bus.Text.Replace(",", "."))
        End If
        If txt_tiempoConsecucion.Text <> "" Then
            filtro = filtro & " and [cat_catalogo_repuesto_tiempoConsecucion] >= " & f_str_numeroFiltro(txt_tiempoConsecucion.Text)
        End If
        If txt_tiempoConsecucion_bus.Text <> "" Then
            filtro = filtro & " and [cat_catalogo_repuesto_tiempoConsecucion] <= " & f_str_numeroFiltro(txt_tiempoConsecucion_bus.Text)
        End If
        If rbl_esNacional.SelectedValue <> "" Then
            filtro = filtro & " and [cat_catalogo_repuesto_esNacional] = " & rbl_esNacional.SelectedValue
        End If
        ' The column names differ between the first block (plain names) and the second
        ' (cat_catalogo_repuesto_ prefix) and are used exactly as written.
        Return filtro
    End Function
#End Region

#Region "Funciones"
    Private Function f_str_numeroFiltro(ByVal p_str_texto As String) As String
        ' Val reads the leading numeric part with '.' as decimal point and ignores the culture,
        ' stopping at the first other character: "12.5" gives "12.5", "1,5" gives "1", "abc" gives
        ' "0"; invariant formatting keeps '.' in the output.
        Return Val(p_str_texto).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Help bubbles are shown on click or focus and hidden on blur or a key press. The resource
    ''' text is placed inside a single-quoted script string.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' The bubble text is spliced between single quotes in the script, so resource texts are
        ' used exactly as stored.
        txt_catalogo_repuesto.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_catalogo_repuesto & "')")
        txt_catalogo_repuesto.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_catalogo_repuesto & "')")
        txt_catalogo_repuesto.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_catalogo_repuesto.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        ' Lookup controls take their help text through textoBocadillo instead of script
        ' attributes.
        bus_marca.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_repuesto_id_marca
        txt_garantiaDias.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiadias & "')")
        txt_garantiaDias.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiadias & "')")
        txt_garantiaDias.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_garantiaDias.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_garantiaHoras.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiahoras & "')")
        txt_garantiaHoras.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiahoras & "')")
        txt_garantiaHoras.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_garantiaHoras.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        rbl_vigente.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_vigente & "')")
        rbl_vigente.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_vigente & "')")
        ' Radio lists swap document.onmousedown: cleared while the pointer is over the list and
        ' set back to ocultar_bocadillo when it leaves.
        rbl_vigente.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_vigente.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
        txt_catalogo_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')")
        txt_catalogo_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')")
        txt_catalogo_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_catalogo_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_familia
        bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo
        txt_codigoInventario.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')")
        txt_codigoInventario.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')")
        txt_codigoInventario.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_codigoInventario.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_precioVenta.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')")
        txt_precioVenta.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')")
        txt_precioVenta.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        ' An attribute holds one script, so when the separator is a comma this handler also
        ' carries the pulsaNumero call attached in s_inicializarControles, which it would
        ' otherwise replace.
        txt_precioVenta.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", ""))
        txt_tiempoConsecucion.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')")
        txt_tiempoConsecucion.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')")
        txt_tiempoConsecucion.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_tiempoConsecucion.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        rbl_esNacional.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')")
        rbl_esNacional.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')")
        rbl_esNacional.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esNacional.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the onclick and onfocus scripts are blanked; the hide-on-blur and keypress scripts
        ' stay, including the price box's combined keypress handler.
        txt_catalogo_repuesto.Attributes.Add("onclick", "")
        txt_catalogo_repuesto.Attributes.Add("onfocus", "")
        bus_marca.textoBocadillo = ""
        txt_garantiaDias.Attributes.Add("onclick", "")
        txt_garantiaDias.Attributes.Add("onfocus", "")
        txt_garantiaHoras.Attributes.Add("onclick", "")
        txt_garantiaHoras.Attributes.Add("onfocus", "")
        rbl_vigente.Attributes.Add("onclick", "")
        rbl_vigente.Attributes.Add("onfocus", "")
        txt_catalogo_codigo.Attributes.Add("onclick", "")
        txt_catalogo_codigo.Attributes.Add("onfocus", "")
        bus_familia.textoBocadillo = ""
        bus_subTipoCatalogo.textoBocadillo = ""
        txt_codigoInventario.Attributes.Add("onclick", "")
        txt_codigoInventario.Attributes.Add("onfocus", "")
        txt_precioVenta.Attributes.Add("onclick", "")
        txt_precioVenta.Attributes.Add("onfocus", "")
        txt_tiempoConsecucion.Attributes.Add("onclick", "")
        txt_tiempoConsecucion.Attributes.Add("onfocus", "")
        rbl_esNacional.Attributes.Add("onclick", "")
        rbl_esNacional.Attributes.Add("onfocus", "")
    End Sub

    ''' <summary>
    ''' Shows the "from"/"to" captions and upper-bound boxes for the four range fields used by
    ''' f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()


        lbl_garantiaDias_busDesde.Text = Resources.res_controles.desde
        lbl_garantiaDias_busA.Text = Resources.res_controles.a
        lbl_garantiaDias_busDesde.Visible = True
        lbl_garantiaDias_busA.Visible = True
        txt_garantiaDias_bus.Visible = True
        lbl_garantiaHoras_busDesde.Text = Resources.res_controles.desde
        lbl_garantiaHoras_busA.Text = Resources.res_controles.a
        lbl_garantiaHoras_busDesde.Visible = True
        lbl_garantiaHoras_busA.Visible = True
        txt_garantiaHoras_bus.Visible = True

        lbl_precioVenta_busDesde.Text = Resources.res_controles.desde
        lbl_precioVenta_busA.Text = Resources.res_controles.a
        lbl_precioVenta_busDesde.Visible = True
        lbl_precioVenta_busA.Visible = True
        txt_precioVenta_bus.Visible = True

        lbl_tiempoConsecucion_busDesde.Text = Resources.res_controles.desde
        lbl_tiempoConsecucion_busA.Text = Resources.res_controles.a
        lbl_tiempoConsecucion_busDesde.Visible = True
        lbl_tiempoConsecucion_busA.Visible = True
        txt_tiempoConsecucion_bus.Visible = True

    End Sub

    Private Sub s_ocultarControlesBusqueda()

        ' Hides the same controls that s_mostrarControlesBusqueda shows, for read-only and edit
        ' states.
        lbl_garantiaDias_busDesde.Visible = False
        lbl_garantiaDias_busA.Visible = False
        txt_garantiaDias_bus.Visible = False
        lbl_garantiaHoras_busDesde.Visible = False
        lbl_garantiaHoras_busA.Visible = False
        txt_garantiaHoras_bus.Visible = False

        lbl_precioVenta_busDesde.Visible = False
        lbl_precioVenta_busA.Visible = False
        txt_precioVenta_bus.Visible = False

        lbl_tiempoConsecucion_busDesde.Visible = False
        lbl_tiempoConsecucion_busA.Visible = False
        txt_tiempoConsecucion_bus.Visible = False
    End Sub


    Private Sub s_controlesEdicion()
        ' Ties the brand lookup to the "form" validation group and makes it required, only in edit
        ' mode.
        bus_marca.a_str_grupoValidacion = "form"
        bus_marca.a_bln_obligatorio = True
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        ' Removes the brand requirement so searches and read-only views can post back without a
        ' brand.
        bus_marca.a_bln_obligatorio = False
    End Sub
#End Region


End Class
End Namespace
