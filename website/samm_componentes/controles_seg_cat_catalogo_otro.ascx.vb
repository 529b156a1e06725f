' Edits and searches records of the "otro" catalog type, moving values between web controls and
' the cat_catalogo_otro data object. Page_Load fills labels and the rental-period list on the
' first request. s_enlazar loads a record by id and picks the form mode inherited from the base
' form, and s_cambiarEstadoControles restyles every field for that mode. imbGuardar_Click either
' saves through s_guardarFormulario or, in search mode, builds a WHERE-style filter with
' f_str_obtenerFiltro, then raises OnActualizaGrilla so the hosting page can refresh its grid.
' a_int_idRegistroSeleccionado, a_str_uid and m_bol_registroEditable carry the current record
' between these calls.
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_cat_catalogo_otro
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the record's uid. When False,
    ''' the lookup fields show the record's auxiliary texts instead of selected ids, and the form is
    ''' forced into Consulta. It is False until s_enlazar runs with a positive id.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#Region "Propiedades"


#End Region

#Region "Eventos"

    ''' <summary>
    ''' Labels and the rental-period list are filled on the first request only; on postbacks the
    ''' controls keep their state from view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    ''' <summary>
    ''' Alta and diferido both save; Busqueda sends the filter to the grid; any other mode, such as
    ''' Consulta, does nothing on this click.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.Alta Or a_enu_estadoFormulario = enu_estadoFormulario.diferido Then
            s_guardarFormulario()
            ' s_guardarFormulario clears lbl_mensaje when the inventory code validates, and leaves
            ' its error text there when it does not. An empty label therefore means the save went
            ' through, because a failed insert or update throws instead of setting the label, and
            ' that exception skips the grid refresh.
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
                ' The master page must contain an UpdatePanel with id "upp_barra". Otherwise
                ' FindControl returns Nothing and the Update call fails.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            'CALCULAR FILTROS PARA LA BUSQUEDA
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Metodo que se ejecuta cuando se cambia el status del checkbox que muestra la ayuda para cada campo del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Switches the per-field help bubbles on or off together for every field in the form.
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Llenado inicial de controles"
    ''' <summary>
    ''' Public so a hosting page can call it again. It can be repeated because the period list is
    ''' only filled when it is empty.
    ''' </summary>
    Public Sub s_inicializarControles()
        'TITULO Y TOOLTIP DEL CONTROL
        lbl_catalogo_otro.Text = Resources.res_metadata.cat_catalogo_otro_catalogo_otro
        lbl_costo.Text = Resources.res_metadata.cat_catalogo_otro_costo
        ' The number filters accept the current culture's currency decimal separator as an extra
        ' valid character, for example "." under en-US and "," under es-ES. Both the value box and
        ' its upper-bound search box get the same setting.
        ftb_costo.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_costo_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' When the separator is a comma, both cost boxes also get the client-side pulsaNumero
        ' keypress handler. establecerToolTipAyuda re-adds the same handler when it overwrites
        ' onkeypress.
        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_costo_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
        ' The shared catalog fields use cat_catalogo_* resource keys, while the type-specific
        ' fields use cat_catalogo_otro_* keys.
        lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
        lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa
        ' Same separator handling as the cost fields, applied to the sale price box and its
        ' upper-bound search box.
        ftb_precioVenta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_precioVenta_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
        lbl_tiempoConsecucion.Text = Resources.res_metadata.cat_catalogo_tiempoconsecucion
        lbl_esNacional.Text = Resources.res_metadata.cat_catalogo_esnacional
        lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_id_unidad.Text = Resources.res_metadata.cat_catalogo_id_unidad
        lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto
        ' The description label is looked up by resource file name and key through
        ' f_str_textoDesdeArchivoRecurso instead of through a typed resource property.
        lbl_descripcion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_descripcion")
        lbl_bloquearCostear.Text = Resources.res_metadata.cat_catalogo_bloquearcostear
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        'FILTROS DE BUSQUEDA
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 6
        'periodoAlquiler
        lbl_periodoAlquiler.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_otro_periodoAlquiler")
        ' The period validator starts disabled. s_seleccionsubtipocatalogo enables it when subtype
        ' 12 is selected.
        rfvperiodo.Enabled = False
        lbl_periodoAlquiler.CssClass = "lbl"
        ' Values run from 0 to 6, and 0 is the "seleccione" placeholder. s_limpiarControles resets
        ' the list to 0, f_str_obtenerFiltro treats 0 as "no filter", and s_enlazar needs the
        ' stored period to match one of these values.
        If drp_periodoAlquiler.Items.Count = 0 Then
            drp_periodoAlquiler.Items.Add(New System.Web.UI.WebControls.ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), 0))
            drp_periodoAlquiler.Items.Add(New System.Web.UI.WebControls.ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "hora"), 1))
            drp_periodoAlquiler.Items.Add(New System.Web.UI.WebControls.ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "dia"), 2))
            drp_periodoAlquiler.Items.Add(New System.Web.UI.WebControls.ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "mes"), 3))
            drp_periodoAlquiler.Items.Add(New System.Web.UI.WebControls.ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "semana"), 4))
            drp_periodoAlquiler.Items.Add(New System.Web.UI.WebControls.ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "mesCalendario"), 5))
            drp_periodoAlquiler.Items.Add(New System.Web.UI.WebControls.ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "unidad"), 6))
        End If


    End Sub
#End Region

#Region "Utilerias"

    ''' <summary>
    ''' The base behaviour runs first; then each of the three mode blocks sets a CSS suffix.
    ''' Consulta uses "_blo", Busqueda uses "_bus", and Alta or diferido use the plain class names.
    ''' Any other mode gets only the base behaviour.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        'ajuste de propiedades y accesibilidad de los controles
        If a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            ' Outside search mode, the upper-bound range boxes and their "desde"/"a" labels are
            ' hidden.
            s_ocultarControlesBusqueda()
            txt_catalogo_otro.CssClass = "txt_formulario_blo"
            txt_costo.CssClass = "txt_precio_blo"
            Dim cat_catalogo As cat_catalogo
            cat_catalogo = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            bus_impuesto.CssClass = "_blo"
            bus_unidad.CssClass = "_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            rbl_bloquearCostear.CssClass = "rbl_blo"
            drp_periodoAlquiler.CssClass = "drp_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Entering search mode clears every field first, so the filter starts from the "1=1"
            ' base with no leftover values from a loaded record.
            s_limpiarControles()
            ' Shows the upper-bound boxes, so the main cost, price and time boxes act as lower
            ' bounds in f_str_obtenerFiltro.
            s_mostrarControlesBusqueda()
            txt_catalogo_otro.CssClass = "txt_formulario_bus"
            txt_costo.CssClass = "txt_precio_bus"
            Dim cat_catalogo As cat_catalogo
            cat_catalogo = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            bus_impuesto.CssClass = "_bus"
            bus_unidad.CssClass = "_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            rbl_bloquearCostear.CssClass = "rbl_bus"
            drp_periodoAlquiler.CssClass = "drp_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Alta Or a_enu_estadoFormulario = enu_estadoFormulario.diferido Then
            s_ocultarControlesBusqueda()
            txt_catalogo_otro.CssClass = "txt_formulario"
            txt_costo.CssClass = "txt_precio"
            Dim cat_catalogo As cat_catalogo
            cat_catalogo = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario"
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            bus_impuesto.CssClass = ""
            bus_unidad.CssClass = ""
            txt_descripcion.CssClass = "txt_formulario"
            rbl_bloquearCostear.CssClass = "rbl"
            ' A new record (id 0) starts with bloquearCostear set to "0". After the first save
            ' gives the record an id, this default is no longer applied.
            If a_int_idRegistroSeleccionado = 0 Then
                rbl_bloquearCostear.SelectedValue = "0"
            End If
            drp_periodoAlquiler.CssClass = "drp"
        End If
    End Sub

    ''' <summary>
    ''' Setting SelectedValue to Nothing clears the radio list selection, so f_str_obtenerFiltro and
    ''' s_guardarFormulario see no choice for that field.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_catalogo_otro.Text = ""
        txt_costo.Text = ""
        txt_catalogo_codigo.Text = ""
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""
        txt_tiempoConsecucion.Text = ""
        rbl_esNacional.SelectedValue = Nothing
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        bus_unidad.s_limpiar()
        bus_impuesto.s_limpiar()
        txt_descripcion.Texto = ""
        rbl_bloquearCostear.SelectedValue = Nothing
        ' Resets to the placeholder, which the filter ignores. The "0" item must already exist
        ' (added in s_inicializarControles); assigning a value that is not in the list makes the
        ' setter throw.
        drp_periodoAlquiler.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' After the base focus logic, puts the cursor in the catalog name box using its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_catalogo_otro.ClientID)
    End Sub

#End Region

#Region "Enlaces a la base de datos"
    ''' <summary>
    ''' Ids of zero or less do nothing, leaving the controls, the id and the mode unchanged. For a
    ''' positive id it records the id and uid, decides editability, fills every control, applies the
    ''' subtype rules, and finally chooses the mode. s_cambiarEstadoControles then styles that mode
    ''' through the base form.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim cat_catalogo_otro As cat_catalogo_otro
            cat_catalogo_otro = New cat_catalogo_otro(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = cat_catalogo_otro.f_str_getUid
            ' Editability is checked by the record's uid together with the entity name
            ' "cat_catalogo.otro".
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.otro")
            ' For read-only records, the auxiliary display texts (*_aux) are loaded, because the
            ' lookups below show those texts instead of ids.
            If Not m_bol_registroEditable Then
                cat_catalogo_otro.f_str_enlazarAuxiliares()
            End If
            txt_catalogo_otro.Text = cat_catalogo_otro.a_str_catalogo_otro
            ' Cost is shown as culture currency and sale price as fixed-point. For example, 1234.5
            ' becomes "$1,234.50" under en-US for cost and "1234.50" for price.
            txt_costo.Text = String.Format("{0:C}", cat_catalogo_otro.a_dbl_costo)
            Dim cat_catalogo As cat_catalogo
            cat_catalogo = New cat_catalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            ' The variable is set from cat_catalogo_otro, so the shared catalog fields read below
            ' come from the record loaded above.
            cat_catalogo = cat_catalogo_otro
            txt_catalogo_codigo.Text = cat_catalogo.a_str_catalogo_codigo
            txt_codigoInventario.Text = cat_catalogo.a_str_codigoInventario
            txt_precioVenta.Text = String.Format("{0:F}", cat_catalogo.a_dbl_precioVenta)
            txt_tiempoConsecucion.Text = cat_catalogo.a_int_tiempoConsecucion
            ' Booleans map to radio values "1" and "0". On save, CBool turns "1" back into True
            ' and "0" into False.
            If cat_catalogo.a_bol_esNacional Then
                rbl_esNacional.SelectedValue = "1"
            Else
                rbl_esNacional.SelectedValue = "0"
            End If
            ' An editable record gives each lookup its id and clears the display text. A read-only
            ' record shows only the auxiliary text, with no selected id.
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = cat_catalogo.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = cat_catalogo.a_str_familia_aux
            End If
            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = cat_catalogo.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = cat_catalogo.a_str_subTipoCatalogo_aux
            End If
            If m_bol_registroEditable Then
                bus_unidad.ValorSeleccionado = cat_catalogo.a_int_id_unidad
                bus_unidad.a_str_texto = ""
            Else
                bus_unidad.a_str_texto = cat_catalogo.a_str_unidad_aux
            End If
            If m_bol_registroEditable Then
                bus_impuesto.ValorSeleccionado = cat_catalogo.a_int_id_impuesto
                bus_impuesto.a_str_texto = ""
            Else
                bus_impuesto.a_str_texto = cat_catalogo.a_str_impuesto_aux
            End If
            If cat_catalogo.a_bol_bloquearCostear Then
                rbl_bloquearCostear.SelectedValue = "1"
            Else
                rbl_bloquearCostear.SelectedValue = "0"
            End If
            ' The stored period must be one of the list values 0 to 6; any other value makes the
            ' SelectedValue setter throw.
            drp_periodoAlquiler.SelectedValue = cat_catalogo_otro.a_int_periodoAlquiler
            txt_descripcion.Texto = cat_catalogo.a_str_descripcion

            ' Applies the subtype rules to the loaded record, so a subtype 12 record shows the
            ' rental period instead of the cost.
            s_seleccionsubtipocatalogo()

            'en caso de que sea nuevo el registro se pasa a modo edicion de una vez
            If m_bol_registroEditable Then
                ' An editable record opens in Alta when the user has the matching permission. The
                ' id is positive at this point, so a_bln_puedeEditar decides; without permission
                ' the record opens in Consulta.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Alta
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Alta
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If
            Else
                'Indicar consulta para evitar la modificación de datos
                a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the current record, or a new one when the id is 0, and copies the form into it. It
    ''' validates the inventory code before touching the database, then inserts or updates. On an
    ''' invalid code it writes lbl_mensaje and returns without saving; on a database error it
    ''' throws.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim cat_catalogo_otro As cat_catalogo_otro
        cat_catalogo_otro = New cat_catalogo_otro(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

        ' Asignar valores del formulario a las propiedades del registro de la clase de BD
        Dim resultadoAccion As String = ""
        cat_catalogo_otro.a_str_catalogo_otro = txt_catalogo_otro.Text
        ' An empty cost leaves the loaded value untouched, whereas empty sale price and time are
        ' forced to 0 below. CDbl parses with the current culture, so "12,5" under es-ES becomes
        ' 12.5.
        If txt_costo.Text <> "" Then
            cat_catalogo_otro.a_dbl_costo = CDbl(txt_costo.Text)
        End If
        Dim cat_catalogo As cat_catalogo
        cat_catalogo = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        ' Shared catalog fields are written through this variable, which is set from the same
        ' loaded record.
        cat_catalogo = cat_catalogo_otro
        cat_catalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text
        ' f_str_validarCodigo receives the code, the record id and the current company for
        ' "cat_catalogo". An empty string means the code is accepted; any other string is the
        ' error text shown to the user.
        Dim str_error As String = Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, samm_web.web.f_str_empresaActual("cat_catalogo"))
        If str_error = "" Then
            cat_catalogo.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & str_error
            ' Returns before any insert or update, so nothing is stored and imbGuardar_Click sees
            ' the non-empty label.
            Exit Sub
        End If
        If txt_precioVenta.Text <> "" Then
            cat_catalogo.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
        Else
            cat_catalogo.a_dbl_precioVenta = 0
        End If
        If txt_tiempoConsecucion.Text <> "" Then
            cat_catalogo.a_int_tiempoConsecucion = CInt(txt_tiempoConsecucion.Text)
        Else
            cat_catalogo.a_int_tiempoConsecucion = 0
        End If
        ' Comparing a string to Nothing in VB treats Nothing as "", so this runs only when a radio
        ' option is selected. Otherwise the loaded value is kept.
        If rbl_esNacional.SelectedValue <> Nothing Then
            cat_catalogo.a_bol_esNacional = CBool(rbl_esNacional.SelectedValue)
        End If
        ' -1 means nothing is selected in a lookup. In that case the record keeps its previous id
        ' for that field.
        If bus_familia.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_familia = bus_familia.ValorSeleccionado
        End If
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If
        If bus_unidad.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_unidad = bus_unidad.ValorSeleccionado
        End If
        If bus_impuesto.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        End If
        cat_catalogo.a_str_descripcion = txt_descripcion.Texto
        If rbl_bloquearCostear.SelectedValue <> Nothing Then
            cat_catalogo.a_bol_bloquearCostear = CBool(rbl_bloquearCostear.SelectedValue())
        End If
        ' The placeholder "0" is stored when no period is chosen. rfvperiodo is enabled for
        ' subtype 12 records.
        cat_catalogo_otro.a_int_periodoAlquiler = CDbl(drp_periodoAlquiler.SelectedValue)
        If a_int_idRegistroSeleccionado = 0 Then
            ' A new record is inserted with the licence and the current company. In diferido mode,
            ' after a successful insert, f_str_duplicarRegistroEnIntermedias is called with
            ' a_int_idRegistroDuplicar as the source and cat_catalogo.a_int_id as the target.
            resultadoAccion = cat_catalogo_otro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
            If resultadoAccion = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.diferido Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_catalogo.otro", a_int_idRegistroDuplicar, cat_catalogo.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("cat_catalogo.otro"), samm_web.web.f_str_licencia(True))
            End If
        Else
            resultadoAccion = cat_catalogo_otro.f_strActualizar(Nothing)
        End If

        ' Any non-empty result from insert or update becomes an exception prefixed with the
        ' errorGuardar message. imbGuardar_Click does not catch it.
        If resultadoAccion <> "" Then
            Throw New System.Exception(Resources.res_mensajes.errorGuardar & resultadoAccion)
        End If
        ' After an insert the record id no longer matches the stored one, for example 0 against a
        ' new 57. The form then adopts the new id, so later saves go through f_strActualizar, and
        ' the controls are restyled for that id.
        If a_int_idRegistroSeleccionado <> cat_catalogo.a_int_id Then
            'se asigna el valor de ID generado
            a_int_idRegistroSeleccionado = cat_catalogo.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter string that starts with "1=1", so every condition can be appended with " and
    ''' ". Text fields use LIKE '%…%' with single quotes doubled. The main boxes give lower bounds
    ''' (&gt;=) and the _bus boxes give upper bounds (&lt;=). Empty fields, -1 lookups, unselected
    ''' radios and period 0 add nothing.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        'RECEPCIONAR VALORES DEL FORMULARIO
        Dim str_filtro As String = "1=1"
        If txt_catalogo_otro.Text <> "" Then str_filtro = str_filtro & " and [catalogo.otro] like '%" & txt_catalogo_otro.Text.Replace("'", "''") & "%'"
        ' Numeric values are checked with IsNumeric and commas are turned into dots. For example,
        ' cost "10,5" and an upper bound of "20" give "1=1 and [costo] >= 10.5 and [costo] <= 20".
        If txt_costo.Text <> "" AndAlso IsNumeric(txt_costo.Text) Then str_filtro = str_filtro & " and [costo] >= " & txt_costo.Text.Replace(",", ".")
        If txt_costo_bus.Text <> "" AndAlso IsNumeric(txt_costo_bus.Text) Then str_filtro = str_filtro & " and [costo] <= " & txt_costo_bus.Text.Replace(",", ".")
        If txt_catalogo_codigo.Text <> "" Then str_filtro = str_filtro & " and [cat_catalogo_otro_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        If txt_codigoInventario.Text <> "" Then str_filtro = str_filtro & " and [cat_catalogo_otro_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        If txt_precioVenta.Text <> "" AndAlso IsNumeric(txt_precioVenta.Text) Then str_filtro = str_filtro & " and [cat_catalogo_otro_precioVenta] >= " & txt_precioVenta.Text.Replace(",", ".")
        If txt_precioVenta_bus.Text <> "" AndAlso IsNumeric(txt_precioVenta_bus.Text) Then str_filtro = str_filtro & " and [cat_catalogo_otro_precioVenta] <= " & txt_precioVenta_bus.Text.Replace(",", ".")
        ' Time values are appended without comma replacement, unlike cost and price.
        If txt_tiempoConsecucion.Text <> "" AndAlso IsNumeric(txt_tiempoConsecucion.Text) Then str_filtro = str_filtro & " and [cat_catalogo_otro_tiempoConsecucion] >= " & txt_tiempoConsecucion.Text
        If txt_tiempoConsecucion_bus.Text <> "" AndAlso IsNumeric(txt_tiempoConsecucion_bus.Text) Then str_filtro = str_filtro & " and [cat_catalogo_otro_tiempoConsecucion] <= " & txt_tiempoConsecucion_bus.Text
        ' Radio values are "1" or "0", and are appended as they are for an equality test.
        If rbl_esNacional.SelectedValue <> "" Then str_filtro = str_filtro & " and [cat_catalogo_otro_esNacional] = " & rbl_esNacional.SelectedValue
        If bus_familia.ValorSeleccionado <> -1 Then str_filtro = str_filtro & " and [cat_catalogo_otro_id_familia] =" & bus_familia.ValorSeleccionado
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then str_filtro = str_filtro & " and [cat_catalogo_otro_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        If bus_unidad.ValorSeleccionado <> -1 Then str_filtro = str_filtro & " and [cat_catalogo_otro_id_unidad] =" & bus_unidad.ValorSeleccionado
        If bus_impuesto.ValorSeleccionado <> -1 Then str_filtro = str_filtro & " and [cat_catalogo_otro_id_impuesto] =" & bus_impuesto.ValorSeleccionado
        If txt_descripcion.Texto <> "" Then str_filtro = str_filtro & " and [cat_catalogo_otro_descripcion] like '%" & txt_descripcion.Texto.Replace("'", "''") & "%'"
        If rbl_bloquearCostear.SelectedValue <> "" Then str_filtro = str_filtro & " and [cat_catalogo_otro_bloquearCostear] = " & rbl_bloquearCostear.SelectedValue
        ' The placeholder value 0 means "any period", so it adds no condition.
        If CDbl(drp_periodoAlquiler.SelectedValue) <> 0 Then str_filtro = str_filtro & " and [cat_catalogo_otro_periodoAlquiler] = " & drp_periodoAlquiler.SelectedValue
        Return str_filtro
    End Function

    ''' <summary>
    ''' Método que despliega el ToolTip de todos los campos del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()
        ' Each text box shows its help text in a bubble through s_mostrarBocadillo on click or
        ' focus, and hides tbl_bocadillo on blur or keypress. The help text is placed inside
        ' single quotes in the script.
        txt_catalogo_otro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_catalogo_otro & "')"
        txt_catalogo_otro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_catalogo_otro & "')"
        txt_catalogo_otro.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_otro.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_costo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_costo & "')"
        txt_costo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_costo & "')"
        txt_costo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' Assigning onkeypress replaces the pulsaNumero handler set in s_inicializarControles. It
        ' is therefore appended again here when the decimal separator is a comma.
        txt_costo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_costo.ValidChars = ",", " return pulsaNumero(event,this.id);", "")
        txt_catalogo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_codigoInventario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_codigoInventario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_precioVenta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_precioVenta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")
        txt_tiempoConsecucion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoConsecucion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esNacional.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        ' While the pointer is over the radio list, document.onmousedown is cleared; leaving the
        ' list sets it back to ocultar_bocadillo. Clicks inside the list therefore do not run that
        ' handler.
        rbl_esNacional.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esNacional.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        ' Lookup controls and the description control take their help text through their own
        ' bubble-text properties instead of script attributes.
        bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_familia
        bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo
        bus_unidad.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_unidad
        bus_impuesto.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_impuesto
        txt_descripcion.TextoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_descripcion")
        rbl_bloquearCostear.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_bloquearCostear.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        drp_periodoAlquiler.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_otro_periodoAlquiler") & "')"
        drp_periodoAlquiler.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_otro_periodoAlquiler") & "')"
        drp_periodoAlquiler.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        drp_periodoAlquiler.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Método que elimina el ToolTip de todos los campos del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub quitarToolTipAyuda()
        ' Clears only the onclick and onfocus handlers and the bubble texts. onblur, onkeypress
        ' and the mouseover/mouseout handlers set in help mode stay in place, including the
        ' re-added pulsaNumero handler on the cost and price boxes.
        txt_catalogo_otro.Attributes("onclick") = ""
        txt_catalogo_otro.Attributes("onfocus") = ""
        txt_costo.Attributes("onclick") = ""
        txt_costo.Attributes("onfocus") = ""
        txt_catalogo_codigo.Attributes("onclick") = ""
        txt_catalogo_codigo.Attributes("onfocus") = ""
        txt_codigoInventario.Attributes("onclick") = ""
        txt_codigoInventario.Attributes("onfocus") = ""
        txt_precioVenta.Attributes("onclick") = ""
        txt_precioVenta.Attributes("onfocus") = ""
        txt_tiempoConsecucion.Attributes("onclick") = ""
        txt_tiempoConsecucion.Attributes("onfocus") = ""
        rbl_esNacional.Attributes("onclick") = ""
        rbl_esNacional.Attributes("onfocus") = ""
        bus_familia.textoBocadillo = ""
        bus_subTipoCatalogo.textoBocadillo = ""
        bus_impuesto.textoBocadillo = ""
        bus_unidad.textoBocadillo = ""
        txt_descripcion.TextoBocadillo = ""
        rbl_bloquearCostear.Attributes("onclick") = ""
        rbl_bloquearCostear.Attributes("onfocus") = ""
        drp_periodoAlquiler.Attributes("onclick") = ""
        drp_periodoAlquiler.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Labels each range pair "desde"/"a" and makes the upper-bound boxes for cost, sale price and
    ''' time visible. f_str_obtenerFiltro reads those boxes as the &lt;= limits.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_costo_busDesde.Text = Resources.res_controles.desde
        lbl_costo_busA.Text = Resources.res_controles.a
        lbl_costo_busDesde.Visible = True
        lbl_costo_busA.Visible = True
        txt_costo_bus.Visible = True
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

    ''' <summary>
    ''' Hides the same nine range controls that s_mostrarControlesBusqueda shows.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_costo_busDesde.Visible = False
        lbl_costo_busA.Visible = False
        txt_costo_bus.Visible = False
        lbl_precioVenta_busDesde.Visible = False
        lbl_precioVenta_busA.Visible = False
        txt_precioVenta_bus.Visible = False
        lbl_tiempoConsecucion_busDesde.Visible = False
        lbl_tiempoConsecucion_busA.Visible = False
        txt_tiempoConsecucion_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Muestra los controles que el usuario necesita según el filtro seleccionado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bus_subTipoCatalogo_seleccionar(sender As Object, e As EventArgs) Handles bus_subTipoCatalogo.seleccionar
        ' Reapplies the subtype rules whenever the user picks a subtype in the lookup.
        s_seleccionsubtipocatalogo()
    End Sub

    ''' <summary>
    ''' Subtype 12 hides the cost, turns off its validator and makes the rental period required. Any
    ''' other subtype does the reverse. It runs from s_enlazar and from the lookup's selection
    ''' event; until then, the period validator stays as s_inicializarControles left it.
    ''' </summary>
    Private Sub s_seleccionsubtipocatalogo()
        'renta
        If bus_subTipoCatalogo.ValorSeleccionado = 12 Then
            lbl_costo.CssClass = "lbl"
            lbl_periodoAlquiler.CssClass = "lblobligatorio"
            rfv_costo.Enabled = False
            rfvperiodo.Enabled = True
            rfvperiodo.Visible = True
            txt_costo.Visible = False
            lbl_costo.Visible = False
        Else
            ' Any subtype other than 12, including no selection (-1), makes cost required and
            ' shows it again.
            lbl_costo.CssClass = "lblobligatorio"
            lbl_periodoAlquiler.CssClass = "lbl"
            rfv_costo.Enabled = True
            rfvperiodo.Enabled = False
            rfvperiodo.Visible = False
            txt_costo.Visible = True
            lbl_costo.Visible = True
        End If
    End Sub

#End Region

End Class
End Namespace
