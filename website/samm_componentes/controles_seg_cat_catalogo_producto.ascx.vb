' Edits and searches product catalogue records in a web user control whose behaviour depends on
' the form state in a_enu_estadoFormulario: consulting, searching, creating or duplicating.
' s_enlazar loads a record into the fields, s_cambiarEstadoControles restyles the fields for the
' current state, and s_guardarFormulario writes them back when the save button is pressed while
' creating or duplicating. While searching, the same button turns the filled fields into a filter
' string through f_str_obtenerFiltro and passes it to the grid through OnActualizaGrilla. The
' price and lead-time boxes act as lower bounds during a search, and extra upper-bound boxes are
' shown only in that state.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.Resources

Namespace samm_componentes
Public Class controles_seg_cat_catalogo_producto
    Inherits samm_web.formularioASCX

#Region "Controles"
    ''' <summary>
    ''' Code-behind fields that ASP.NET binds to the control's declared child controls by matching
    ''' ID; WithEvents lets Handles clauses below attach to their events.
    ''' </summary>
    Protected WithEvents pan_formulario As Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Label
    Protected WithEvents chb_ayudaCampo As CheckBox
    Protected WithEvents lbl_catalogo_producto As Label
    Protected WithEvents txt_catalogo_producto As TextBox
    Protected WithEvents rfv_catalogo_producto As RequiredFieldValidator
    Protected WithEvents lbl_codigoInventario As Label
    Protected WithEvents txt_codigoInventario As TextBox
    Protected WithEvents rfv_codigoInventario As RequiredFieldValidator
    Protected WithEvents lbl_catalogo_codigo As Label
    Protected WithEvents txt_catalogo_codigo As TextBox
    Protected WithEvents rfv_catalogo_codigo As RequiredFieldValidator
    Protected WithEvents lbl_id_familia As Label
    ''' <summary>
    ''' For every advanced-search control in this file, a ValorSeleccionado of -1 is read as
    ''' "nothing chosen", both when saving and when building the filter.
    ''' </summary>
    Protected WithEvents bus_familia As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_subTipoCatalogo As Label
    Protected WithEvents bus_subTipoCatalogo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_impuesto As Label
    Protected WithEvents bus_impuesto As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_unidad As Label
    Protected WithEvents bus_unidad As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_precioVenta As Label
    Protected WithEvents lbl_precioVenta_busDesde As Label
    Protected WithEvents lbl_precioVenta_busA As Label
    Protected WithEvents txt_precioVenta As TextBox
    Protected WithEvents txt_precioVenta_bus As TextBox
    ''' <summary>
    ''' ValidChars is set at initialisation to the current culture's currency decimal separator, so
    ''' the price boxes accept that character in addition to digits.
    ''' </summary>
    Protected WithEvents ftb_precioVenta As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_precioVenta_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_tiempoConsecucion As Label
    Protected WithEvents lbl_tiempoConsecucion_busDesde As Label
    Protected WithEvents lbl_tiempoConsecucion_busA As Label
    Protected WithEvents txt_tiempoConsecucion As TextBox
    Protected WithEvents txt_tiempoConsecucion_bus As TextBox
    Protected WithEvents ftb_tiempoConsecucion As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_tiempoConsecucion_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_esNacional As Label
    Protected WithEvents rbl_esNacional As RadioButtonList
    Protected WithEvents rfv_esNacional As RequiredFieldValidator
    Protected WithEvents lbl_descripcion As Label
    Protected WithEvents txt_descripcion As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_bloquearCostear As Label
    Protected WithEvents rbl_bloquearCostear As RadioButtonList
    Protected WithEvents lbl_mensaje As Label
    Protected WithEvents vlsFormulario As ValidationSummary
    ''' <summary>
    ''' The one save button serves two purposes: it saves in the creating and duplicating states and
    ''' runs the search in the searching state.
    ''' </summary>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As HiddenField
    Protected WithEvents Bocadillo As controles_general_bocadillo
#End Region

#Region "Propiedades/Atributos"
    ''' <summary>
    ''' Set by s_enlazar from the application's editability check on the loaded record's uid. It
    ''' decides whether the search controls show selected ids or auxiliary display text, and whether
    ''' the form can leave the consulting state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "Métodos Página"
    ''' <summary>
    ''' Labels, filters and decimal-separator settings are applied only on the first request, not
    ''' again on postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub
    ''' <summary>
    ''' In the consulting state the click does nothing. When saving, the grid and the master page's
    ''' toolbar panel are refreshed only if lbl_mensaje is still empty. s_guardarFormulario fills
    ''' that label only when the inventory code fails validation, and it throws on a save error,
    ''' which also skips the refresh.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If (a_enu_estadoFormulario = enu_estadoFormulario.Creando) Or (a_enu_estadoFormulario = enu_estadoFormulario.Duplicando) Then
            s_guardarFormulario()
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf (a_enu_estadoFormulario = enu_estadoFormulario.Buscando) Then
            ' The filter travels as the CommandArgument, so the grid receives a string such as
            ' "1=1 and [cat_catalogo_producto_id_familia] =3".
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub
    ''' <summary>
    ''' Switches the per-field help bubbles on or off. This happens on postback, so the new
    ''' attributes appear on the next render.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
    ''' <summary>
    ''' Sets the caption of every field from the metadata resources and prepares the sub-type search
    ''' and the price input filtering for the user's culture.
    ''' </summary>
    Sub s_inicializarControles()
        lbl_catalogo_producto.Text = res_metadata.cat_catalogo_producto_catalogo_producto
        lbl_catalogo_codigo.Text = res_metadata.cat_catalogo_catalogo_codigo
        lbl_id_familia.Text = res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_codigoInventario.Text = res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = res_metadata.cat_catalogo_precioventa
        lbl_tiempoConsecucion.Text = res_metadata.cat_catalogo_tiempoconsecucion
        lbl_esNacional.Text = res_metadata.cat_catalogo_esnacional
        lbl_id_unidad.Text = res_metadata.cat_catalogo_id_unidad
        lbl_id_impuesto.Text = res_metadata.cat_catalogo_id_impuesto
        vlsFormulario.HeaderText = res_mensajes.camposObligatorios

            ' Restricts the sub-type search to sub-types whose id_tipoCatalogo equals 5.
            bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 5

            ' The description caption is read by resource name through a helper rather than
            ' through the typed resource class used for the other labels.
            lbl_descripcion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_descripcion")
            lbl_bloquearCostear.Text = res_metadata.cat_catalogo_bloquearcostear

            ' Both the edit and the upper-bound price boxes take the culture's separator. For
            ' example, a culture that writes 12,50 lets the comma through, and one that writes
            ' 12.50 lets the point through.
            ftb_precioVenta.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ftb_precioVenta_bus.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

            ' The client-side pulsaNumero keypress handler is attached only when the separator is
            ' a comma. establecerToolTipAyuda later re-adds it to the price box, because that
            ' method overwrites the same attribute.
            If ftb_precioVenta.ValidChars = "," Then
                txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
                txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            End If

    End Sub
    ''' <summary>
    ''' The base class runs first, then the fields are styled by state. The CSS class suffix is
    ''' "_blo" when consulting and "_bus" when searching, and there is no suffix when creating or
    ''' duplicating. The states are tested separately, so a state other than these three keeps only
    ''' the base behaviour.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.Consultando Then
            s_ocultarControlesBusqueda()
            txt_catalogo_producto.CssClass = "txt_formulario_blo"
            Dim obj_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
            bus_impuesto.CssClass = "_blo"
            bus_unidad.CssClass = "_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            rbl_bloquearCostear.CssClass = "rbl_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Buscando Then
            ' Searching starts from empty fields, so leftovers from a consulted record do not end
            ' up in the filter.
            s_limpiarControles()
            ' Shows the "from/to" labels and upper-bound boxes. txt_precioVenta and
            ' txt_tiempoConsecucion then mean "at least", and the _bus boxes mean "at most".
            s_mostrarControlesBusqueda()
            txt_catalogo_producto.CssClass = "txt_formulario_bus"
            Dim obj_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            bus_impuesto.CssClass = "_bus"
            bus_unidad.CssClass = "_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            rbl_bloquearCostear.CssClass = "rbl_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Creando Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
            s_ocultarControlesBusqueda()
            txt_catalogo_producto.CssClass = "txt_formulario"
            Dim obj_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            bus_impuesto.CssClass = ""
            bus_unidad.CssClass = ""
            txt_descripcion.CssClass = "txt_formulario"
            rbl_bloquearCostear.CssClass = "rbl"
            ' A new record, with id 0, starts with bloquearCostear set to "0". Duplicating a
            ' loaded record keeps the value that came from s_enlazar.
            If a_int_idRegistroSeleccionado = 0 Then
                rbl_bloquearCostear.SelectedValue = "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empties every editable field. On radio lists, setting SelectedValue to Nothing clears the
    ''' selection, and an empty selection is then skipped by both saving and filtering.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_catalogo_producto.Text = ""
        txt_catalogo_codigo.Text = ""
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""
        txt_tiempoConsecucion.Text = ""
        rbl_esNacional.SelectedValue = Nothing
        bus_unidad.s_limpiar()
        bus_impuesto.s_limpiar()
        txt_descripcion.Texto = ""
        rbl_bloquearCostear.SelectedValue = Nothing
    End Sub
    ''' <summary>
    ''' Besides the base focus handling, asks the page to focus the product name box on the client
    ''' by its rendered ClientID.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_catalogo_producto.ClientID)
    End Sub
    ''' <summary>
    ''' Loads record p_int_idRegistro into the fields and then picks the form state. An id of 0 or
    ''' less changes nothing, not even the selected id or the state.
    ''' </summary>
    Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim obj_catalogoProducto As New cat_catalogo_producto(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = obj_catalogoProducto.f_str_getUid()
            ' Editability is checked against the record's uid under the "cat_catalogo.producto"
            ' entity name. Read-only records also load auxiliary display texts, because their
            ' search controls show text instead of a selected id.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.producto")
            If Not m_bol_registroEditable Then obj_catalogoProducto.f_str_enlazarAuxiliares()
            txt_catalogo_producto.Text = obj_catalogoProducto.a_str_catalogo_producto
            Dim obj_catalogo As New cat_catalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            ' obj_catalogo is reassigned from the product object, so the catalogue-level values
            ' below are read from the product just loaded and not from the catalogue created on
            ' the line above.
            obj_catalogo = obj_catalogoProducto
            txt_catalogo_codigo.Text = obj_catalogo.a_str_catalogo_codigo
            ' Editable records put the id into each search control and clear its text, so the
            ' control resolves the label itself. Read-only records only show the _aux text, which
            ' leaves ValorSeleccionado untouched.
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = obj_catalogo.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = obj_catalogo.a_str_familia_aux
            End If
            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = obj_catalogo.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = obj_catalogo.a_str_subTipoCatalogo_aux
            End If
            If m_bol_registroEditable Then
                bus_unidad.ValorSeleccionado = obj_catalogo.a_int_id_unidad
                bus_unidad.a_str_texto = ""
            Else
                bus_unidad.a_str_texto = obj_catalogo.a_str_unidad_aux
            End If
            If m_bol_registroEditable Then
                bus_impuesto.ValorSeleccionado = obj_catalogo.a_int_id_impuesto
                bus_impuesto.a_str_texto = ""
            Else
                bus_impuesto.a_str_texto = obj_catalogo.a_str_impuesto_aux
            End If
            txt_descripcion.Texto = obj_catalogo.a_str_descripcion
            txt_codigoInventario.Text = obj_catalogo.a_str_codigoInventario
            ' "{0:F}" formats fixed-point with the current culture's default number of decimals.
            ' For example, 12.5 becomes "12.50" or "12,50" when that number is two.
            txt_precioVenta.Text = String.Format("{0:F}", obj_catalogo.a_dbl_precioVenta)
            ' Booleans map onto the radio values "1" and "0", which are the same strings
            ' s_guardarFormulario converts back with CBool.
            If obj_catalogo.a_bol_bloquearCostear = True Then
                rbl_bloquearCostear.SelectedValue = "1"
            Else
                rbl_bloquearCostear.SelectedValue = "0"
            End If
            txt_tiempoConsecucion.Text = CStr(obj_catalogo.a_int_tiempoConsecucion)
            If obj_catalogo.a_bol_esNacional = True Then
                rbl_esNacional.SelectedValue = "1"
            Else
                rbl_esNacional.SelectedValue = "0"
            End If
            ' An editable record with edit permission is put into the Creando state.
            ' s_guardarFormulario then updates it rather than inserting, because the selected id
            ' is non-zero. Without permission, or when the record is not editable, the form only
            ' consults it.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Creando
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Creando
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultando
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consultando
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copies the fields into a product object and then inserts it when the selected id is 0 or
    ''' updates it otherwise. A failing inventory-code check stops the save and leaves the message
    ''' in lbl_mensaje for imbGuardar_Click to see. A failing insert or update throws instead.
    ''' </summary>
    Sub s_guardarFormulario()
        Dim obj_catalogoProducto As New cat_catalogo_producto(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_mensajeError As String = ""
        obj_catalogoProducto.a_str_catalogo_producto = txt_catalogo_producto.Text
        Dim obj_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        ' From here on, the catalogue fields are written through obj_catalogo, which is reassigned
        ' from obj_catalogoProducto, and the insert and update calls are made on
        ' obj_catalogoProducto.
        obj_catalogo = obj_catalogoProducto
        obj_catalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text

        ' The code is checked against the current record id and the company that owns
        ' cat_catalogo, so a record keeps its own code when it is re-saved. A non-empty result is
        ' the validation message.
        Dim str_msgCodigo As String = Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, samm_web.web.f_str_empresaActual("cat_catalogo"))
        If str_msgCodigo = "" Then
            obj_catalogo.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = res_mensajes.codigoNoValido & ": " & str_msgCodigo
            Exit Sub
        End If

        ' A search control left at -1 keeps whatever value the loaded product already had for that
        ' id.
        If bus_familia.ValorSeleccionado <> -1 Then obj_catalogo.a_int_id_familia = bus_familia.ValorSeleccionado
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then obj_catalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        If bus_unidad.ValorSeleccionado <> -1 Then obj_catalogo.a_int_id_unidad = bus_unidad.ValorSeleccionado
        If bus_impuesto.ValorSeleccionado <> -1 Then obj_catalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        obj_catalogo.a_str_descripcion = txt_descripcion.Texto

        ' An empty box saves 0. Otherwise CDbl and CInt parse with the current culture, so "12,50"
        ' reads as 12.5 where the comma is the decimal separator.
        If txt_precioVenta.Text <> "" Then obj_catalogo.a_dbl_precioVenta = CDbl(txt_precioVenta.Text) Else obj_catalogo.a_dbl_precioVenta = 0
        If txt_tiempoConsecucion.Text <> "" Then obj_catalogo.a_int_tiempoConsecucion = CInt(txt_tiempoConsecucion.Text) Else obj_catalogo.a_int_tiempoConsecucion = 0
        ' In VB a string compared with Nothing is treated like "", so an unselected list is
        ' skipped. Otherwise CBool("1") gives True and CBool("0") gives False.
        If rbl_bloquearCostear.SelectedValue <> Nothing Then obj_catalogo.a_bol_bloquearCostear = CBool(rbl_bloquearCostear.SelectedValue)
        If rbl_esNacional.SelectedValue <> Nothing Then obj_catalogo.a_bol_esNacional = CBool(rbl_esNacional.SelectedValue)


        If a_int_idRegistroSeleccionado = 0 Then
            str_mensajeError = obj_catalogoProducto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            ' After a successful insert in the duplicating state, the intermediate-table rows of
            ' the record being duplicated, a_int_idRegistroDuplicar, are copied to the new id.
            If str_mensajeError = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_catalogo.producto", a_int_idRegistroDuplicar, obj_catalogo.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("cat_catalogo.producto"), samm_web.web.f_str_licencia(True))
            End If
        Else
            str_mensajeError = obj_catalogoProducto.f_strActualizar(Nothing)
        End If
        ' A save error reaches the caller as an exception prefixed with the resource text
        ' errorGuardar, not through lbl_mensaje.
        If str_mensajeError <> "" Then Throw New Exception(res_mensajes.errorGuardar & str_mensajeError)
        ' After an insert the object carries its new id. Storing that id and reapplying the state
        ' makes the next save an update of the same record instead of a second insert.
        If a_int_idRegistroSeleccionado <> obj_catalogo.a_int_id Then
            a_int_idRegistroSeleccionado = obj_catalogo.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Builds a WHERE-style condition from every filled field, joined with " and " after the
    ''' neutral "1=1" so each clause can be appended without checking whether it is the first. For
    ''' example, the product text abc with family 3 gives "1=1 and [catalogo.producto] like '%abc%'
    ''' and [cat_catalogo_producto_id_familia] =3".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        ' Free-text fields become "like '%text%'" substring matches, with quotes doubled so the
        ' text stays inside the literal.
        If txt_catalogo_producto.Text <> "" Then str_filtro &= " and [catalogo.producto] like '%" & f_str_escaparComillas(txt_catalogo_producto.Text) & "%'"
        If txt_catalogo_codigo.Text <> "" Then str_filtro &= " and [cat_catalogo_producto_catalogo_codigo] like '%" & f_str_escaparComillas(txt_catalogo_codigo.Text) & "%'"
        If bus_familia.ValorSeleccionado <> -1 Then str_filtro &= " and [cat_catalogo_producto_id_familia] =" & bus_familia.ValorSeleccionado
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then str_filtro &= " and [cat_catalogo_producto_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        If txt_codigoInventario.Text <> "" Then str_filtro &= " and [cat_catalogo_producto_codigoInventario] like '%" & f_str_escaparComillas(txt_codigoInventario.Text) & "%'"
        ' The price is checked with IsNumeric, which follows the current culture, and any comma is
        ' then turned into a point for the condition. For example, "12,5" becomes ">= 12.5".
        If txt_precioVenta.Text <> "" AndAlso IsNumeric(txt_precioVenta.Text) Then str_filtro &= " and [cat_catalogo_producto_precioVenta] >= " & txt_precioVenta.Text.Replace(",", ".")
        If txt_precioVenta_bus.Text <> "" AndAlso IsNumeric(txt_precioVenta_bus.Text) Then str_filtro &= " and [cat_catalogo_producto_precioVenta] <= " & txt_precioVenta_bus.Text.Replace(",", ".")
        If txt_tiempoConsecucion.Text <> "" AndAlso IsNumeric(txt_tiempoConsecucion.Text) Then str_filtro &= " and [cat_catalogo_producto_tiempoConsecucion] >= " & txt_tiempoConsecucion.Text
        If txt_tiempoConsecucion_bus.Text <> "" AndAlso IsNumeric(txt_tiempoConsecucion_bus.Text) Then str_filtro &= " and [cat_catalogo_producto_tiempoConsecucion] <= " & txt_tiempoConsecucion_bus.Text
        ' Radio selections are appended as their raw "1"/"0" value, and an unselected list adds
        ' nothing.
        If rbl_esNacional.SelectedValue <> "" Then str_filtro &= " and [cat_catalogo_producto_esNacional] = " & rbl_esNacional.SelectedValue
        If bus_unidad.ValorSeleccionado <> -1 Then str_filtro &= " and [cat_catalogo_producto_id_unidad] =" & bus_unidad.ValorSeleccionado
        If bus_impuesto.ValorSeleccionado <> -1 Then str_filtro &= " and [cat_catalogo_producto_id_impuesto] =" & bus_impuesto.ValorSeleccionado
        If txt_descripcion.Texto <> "" Then str_filtro &= " and [cat_catalogo_producto_descripcion] like '%" & f_str_escaparComillas(txt_descripcion.Texto) & "%'"
        If rbl_bloquearCostear.SelectedValue <> "" Then str_filtro &= " and [cat_catalogo_producto_bloquearCostear] = " & rbl_bloquearCostear.SelectedValue

        Return str_filtro
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text fits inside a quoted literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function f_str_escaparComillas(ByVal p_str_texto As String) As String
        Return p_str_texto.Replace("'", "''")
    End Function
#End Region

#Region "Metodos Generador"
    ''' <summary>
    ''' Attaches the help bubble to each field. Clicking or focusing a text box shows its
    ''' res_campoAyuda text, and leaving it or typing hides the bubble table. Search controls and
    ''' the description box take the text through their own bubble properties instead.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_catalogo_producto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_producto_catalogo_producto & "')"
        txt_catalogo_producto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_producto_catalogo_producto & "')"
        txt_catalogo_producto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_producto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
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
        ' This assignment replaces the onkeypress set during initialisation, so pulsaNumero is
        ' appended again for comma cultures to keep the price box's decimal-key handling.
        txt_precioVenta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")
        txt_tiempoConsecucion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoConsecucion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esNacional.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_esnacional & "')"
        ' While the pointer is over a radio list, the document's mousedown hide handler is removed
        ' so that clicking an option does not close its bubble. Moving the pointer out restores
        ' the handler.
        rbl_esNacional.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esNacional.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        bus_unidad.textoBocadillo = res_campoAyuda.cat_catalogo_id_unidad
        bus_impuesto.textoBocadillo = res_campoAyuda.cat_catalogo_id_impuesto
        txt_descripcion.TextoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_descripcion")
        rbl_bloquearCostear.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_bloquearCostear.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub
    ''' <summary>
    ''' Clears only the onclick and onfocus triggers and the bubble texts. The hide handlers and the
    ''' price box's onkeypress stay in place, so the comma-key handling survives turning help off.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_catalogo_producto.Attributes("onclick") = ""
        txt_catalogo_producto.Attributes("onfocus") = ""
        txt_catalogo_codigo.Attributes("onclick") = ""
        txt_catalogo_codigo.Attributes("onfocus") = ""
        bus_familia.textoBocadillo = ""
        bus_subTipoCatalogo.textoBocadillo = ""
        txt_codigoInventario.Attributes("onclick") = ""
        txt_codigoInventario.Attributes("onfocus") = ""
        txt_precioVenta.Attributes("onclick") = ""
        txt_precioVenta.Attributes("onfocus") = ""
        txt_tiempoConsecucion.Attributes("onclick") = ""
        txt_tiempoConsecucion.Attributes("onfocus") = ""
        rbl_esNacional.Attributes("onclick") = ""
        rbl_esNacional.Attributes("onfocus") = ""
        bus_unidad.textoBocadillo = ""
        bus_impuesto.textoBocadillo = ""
        txt_descripcion.TextoBocadillo = ""
        rbl_bloquearCostear.Attributes("onclick") = ""
        rbl_bloquearCostear.Attributes("onfocus") = ""
    End Sub
    ''' <summary>
    ''' Fills and shows the "from/to" captions and the upper-bound boxes for price and lead time.
    ''' Only the searching state calls this method.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_precioVenta_busDesde.Text = res_controles.desde
        lbl_precioVenta_busA.Text = res_controles.a
        lbl_precioVenta_busDesde.Visible = True
        lbl_precioVenta_busA.Visible = True
        txt_precioVenta_bus.Visible = True
        lbl_tiempoConsecucion_busDesde.Text = res_controles.desde
        lbl_tiempoConsecucion_busA.Text = res_controles.a
        lbl_tiempoConsecucion_busDesde.Visible = True
        lbl_tiempoConsecucion_busA.Visible = True
        txt_tiempoConsecucion_bus.Visible = True
    End Sub
    ''' <summary>
    ''' Hides the upper-bound search elements for the consulting, creating and duplicating states,
    ''' where each of these fields holds a single value.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
        lbl_precioVenta_busDesde.Visible = False
        lbl_precioVenta_busA.Visible = False
        txt_precioVenta_bus.Visible = False
        lbl_tiempoConsecucion_busDesde.Visible = False
        lbl_tiempoConsecucion_busA.Visible = False
        txt_tiempoConsecucion_bus.Visible = False
    End Sub
#End Region

End Class
End Namespace
