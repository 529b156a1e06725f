' Provides a form for one product catalog record that serves for creating, editing, read-only
' viewing and building search filters. Page_Load sets up labels and validators on the first
' request and, when the query string carries an id, loads that record through s_enlazar. s_enlazar
' chooses the form state, and s_cambiarEstadoControles then restyles the inputs and shows or hides
' the range boxes for that state. The save button either runs s_guardarFormulario and closes the
' popup, or passes the SQL text from f_str_obtenerFiltro to the grid through OnActualizaGrilla.
' The help checkbox adds or removes client-side help balloons on the inputs.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web.web
Imports capadatos.samm_datos

Namespace samm_componentes
''' <summary>
''' User control that edits the product catalog entity; the fields shared with the parent catalog
''' are read and written through a cat_catalogo reference.
''' </summary>
Public Class controles_seg_cat_catalogo_producto_N
    Inherits samm_web.formularioASCX

#Region "Atributos"
    ''' <summary>
    ''' Set in s_enlazar from the record's uid; when False the lookups show fixed text instead of a
    ''' selected value, and the form is forced into the deshabilitado state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Runs only on the first request, so control setup and binding are not repeated and do not
    ''' overwrite what the user entered on postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()

            ' A missing or empty id leaves the form blank; a non-numeric id makes CInt throw.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts by form state: nuevo saves the record and then raises "guardarRegistro", busqueda
    ''' raises "ActualizaGrilla" carrying the filter text, and any other state does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            s_guardarFormulario()
            ' This is reached even when s_guardarFormulario returned early because the inventory
            ' code failed validation, but not when the save threw.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        Else
            If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
                Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the help balloons on every input according to the checkbox.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Metodos"
    ''' <summary>
    ''' implementar el método de inicialización de controles para asignar textos a los controles y aplicar validaciones
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_catalogo_producto.Text = Resources.res_metadata.cat_catalogo_producto_catalogo_producto
        lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
        lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa
        ' The allowed extra character in the price boxes follows the current culture's currency
        ' decimal separator, for example "," under a culture that writes 12,50.
        ftb_precioVenta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_precioVenta_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' When the separator is a comma, the client-side pulsaNumero handler is attached to the
        ' key presses of both price boxes.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
        lbl_tiempoConsecucion.Text = Resources.res_metadata.cat_catalogo_tiempoconsecucion
        lbl_esNacional.Text = Resources.res_metadata.cat_catalogo_esnacional
        lbl_id_unidad.Text = Resources.res_metadata.cat_catalogo_id_unidad
        lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto

        ' Restricts the subtype lookup to rows of one catalog type.
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 5
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Runs the base state handling first and then applies this form's own styling, with a CSS
    ''' suffix for each state: "_blo" for read-only, "_bus" for search, and no suffix for entry.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.deshabilitado Then
            s_ocultarControlesBusqueda()
            txt_catalogo_producto.CssClass = "txt_formulario_blo"
            Dim registro = New cat_catalogo(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
        End If

        ' Entering search mode clears every main field before showing the "from/to" range boxes,
        ' so the filter starts empty.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_catalogo_producto.CssClass = "txt_formulario_bus"
            Dim registro = New cat_catalogo(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            ftb_precioVenta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.nuevo Then
            s_ocultarControlesBusqueda()
            txt_catalogo_producto.CssClass = "txt_formulario"
            Dim registro = New cat_catalogo(Me.a_int_idRegistroSeleccionado, f_int_usuarioActual())
            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            ' In entry mode the allowed price characters come from the application helper rather
            ' than the culture, so the comma check below may turn out differently.
            ftb_precioVenta.ValidChars = Aplicacion.f_str_validarCaracteres()
        End If

        ' This is re-checked after the state changes because ValidChars may have been replaced
        ' above.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_catalogo_producto.Text = ""
        txt_catalogo_codigo.Text = ""
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""
        txt_tiempoConsecucion.Text = ""
        rbl_esNacional.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' The focus goes to the product name box by its client ID once the base focus logic has run.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_catalogo_producto.ClientID)
    End Sub

    ''' <summary>
    ''' Loads the record with the given id into the inputs and picks the form state; ids of zero or
    ''' below leave the form untouched.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim registro = New cat_catalogo_producto(p_int_idRegistro, f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = registro.f_str_getUid()
            ' Editability is decided per record from its uid; read-only records have their
            ' auxiliary display names loaded so that the lookups can show text.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_catalogo.producto")
            If Not m_bol_registroEditable Then
                registro.f_str_enlazarAuxiliares()
            End If
            txt_catalogo_producto.Text = registro.a_str_catalogo_producto
            Dim padreRegistro As cat_catalogo = New cat_catalogo(p_int_idRegistro, f_int_usuarioActual())
            ' After this, padreRegistro refers to the loaded product record, so the catalog-level
            ' fields below are read from that same object.
            padreRegistro = registro
            txt_catalogo_codigo.Text = padreRegistro.a_str_catalogo_codigo
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = padreRegistro.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = padreRegistro.a_str_familia_aux
            End If
            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = padreRegistro.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = padreRegistro.a_str_subTipoCatalogo_aux
            End If
            txt_codigoInventario.Text = padreRegistro.a_str_codigoInventario
            ' The price is shown as currency in the current culture, for example 12.5 becomes
            ' "$12.50" under an en-US culture.
            txt_precioVenta.Text = String.Format("{0:C}", padreRegistro.a_dbl_precioVenta)
            txt_tiempoConsecucion.Text = CStr(padreRegistro.a_int_tiempoConsecucion)
            If padreRegistro.a_bol_esNacional = True Then
                rbl_esNacional.SelectedValue = "1"
            Else
                rbl_esNacional.SelectedValue = "0"
            End If
            ' The id here is always above zero, so an editable record becomes nuevo only if
            ' a_bln_puedeEditar is set; otherwise, or when the record is not editable, the form is
            ' read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.nuevo
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.deshabilitado
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.deshabilitado
            End If
        End If
    End Sub


    ''' <summary>
    ''' Copies the inputs into a product record and then inserts it when no record is selected (id
    ''' 0) or updates it otherwise. Empty inputs and unselected lookups keep whatever value the
    ''' loaded record already holds.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim registro As New cat_catalogo_producto(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        Dim resultado = ""

        registro.a_str_catalogo_producto = txt_catalogo_producto.Text
        Dim padreRegistro As cat_catalogo = New cat_catalogo(a_int_idRegistroSeleccionado, f_int_usuarioActual())
        ' padreRegistro is pointed at registro, so the catalog fields set through it are part of
        ' the object that is later saved.
        padreRegistro = registro
        padreRegistro.a_str_catalogo_codigo = txt_catalogo_codigo.Text
        ' The inventory code is checked first, against the current record id and the company; a
        ' non-empty error shows a message and aborts before anything is written.
        Dim err = Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, f_str_empresaActual("cat_catalogo"))
        If err = "" Then
            padreRegistro.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & err
            Return
        End If
        ' A lookup value of -1 means that nothing was selected, so the field is left unchanged.
        If Me.bus_familia.ValorSeleccionado <> -1 Then
            padreRegistro.a_int_id_familia = Me.bus_familia.ValorSeleccionado
        End If
        If Me.bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            padreRegistro.a_int_id_subTipoCatalogo = Me.bus_subTipoCatalogo.ValorSeleccionado
        End If
        If Me.bus_unidad.ValorSeleccionado <> -1 Then
            padreRegistro.a_int_id_unidad = Me.bus_unidad.ValorSeleccionado
        End If
        If Me.bus_impuesto.ValorSeleccionado <> -1 Then
            padreRegistro.a_int_id_impuesto = Me.bus_impuesto.ValorSeleccionado
        End If
        If txt_precioVenta.Text <> "" Then
            padreRegistro.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
        End If
        If txt_tiempoConsecucion.Text <> "" Then
            padreRegistro.a_int_tiempoConsecucion = CInt(txt_tiempoConsecucion.Text)
        End If
        ' In VB, comparing a string to Nothing treats Nothing as "", so an unselected list is
        ' skipped; for a selection, CBool turns "1" into True and "0" into False.
        If rbl_esNacional.SelectedValue <> Nothing Then
            padreRegistro.a_bol_esNacional = CBool(rbl_esNacional.SelectedValue)
        End If
        If a_int_idRegistroSeleccionado = 0 Then
            resultado = registro.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
        Else
            resultado = registro.f_strActualizar(Nothing)
        End If
        ' A non-empty result from the data layer is an error message and is raised as an
        ' exception, so the window stays open and no id is stored.
        If resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & resultado)
        Else
            ' On success the id written by the insert or update is kept as the selected record.
            a_int_idRegistroSeleccionado = padreRegistro.a_int_id
            ' When the popup was opened with "nx", the opener receives the new id and the name of
            ' its s_busquedaAvanzada_ callback, with nx encoded for a JavaScript string literal;
            ' in either case the window is then closed.
            If Request.QueryString("nx") <> "" Then
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)

            End If

        End If
        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Builds a SQL WHERE fragment from the filled inputs, starting from "1=1" so that each
    ''' condition can be appended with " and ". For example, a name of ab'c and family 7 give "1=1
    ''' and [catalogo.producto] like '%ab''c%' and [cat_catalogo_producto_id_familia] =7".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro = "1=1"
        If txt_catalogo_producto.Text <> "" Then
            ' Text values double each single quote so that the typed text stays inside the SQL
            ' string literal.
            str_filtro = str_filtro & " and [catalogo.producto] like '%" & txt_catalogo_producto.Text.Replace("'", "''") & "%'"
        End If
        If txt_catalogo_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        End If
        If Me.bus_familia.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_id_familia] =" & Me.bus_familia.ValorSeleccionado
        End If
        If Me.bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_id_subTipoCatalogo] =" & Me.bus_subTipoCatalogo.ValorSeleccionado
        End If
        If txt_codigoInventario.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        End If
        ' The main price box is the lower bound and the _bus box is the upper bound; each is used
        ' only when it passes f_bol_esNumero, and a comma becomes a dot, so "12,5" gives ">=
        ' 12.5".
        If txt_precioVenta.Text <> "" AndAlso f_bol_esNumero(txt_precioVenta.Text) Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_precioVenta] >= " & txt_precioVenta.Text.Replace(",", ".")
        End If
        If txt_precioVenta_bus.Text <> "" AndAlso f_bol_esNumero(txt_precioVenta_bus.Text) Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_precioVenta] <= " & txt_precioVenta_bus.Text.Replace(",", ".")
        End If
        ' The consecution time uses the same pair of bounds but without replacing commas, so "3,5"
        ' passes the check and goes into the SQL unchanged.
        If txt_tiempoConsecucion.Text <> "" AndAlso f_bol_esNumero(txt_tiempoConsecucion.Text) Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_tiempoConsecucion] >= " & txt_tiempoConsecucion.Text
        End If
        If txt_tiempoConsecucion_bus.Text <> "" AndAlso f_bol_esNumero(txt_tiempoConsecucion_bus.Text) Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_tiempoConsecucion] <= " & txt_tiempoConsecucion_bus.Text
        End If
        ' An empty selection adds no condition; otherwise the list value "1" or "0" is compared
        ' directly.
        If Me.rbl_esNacional.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_producto_esNacional] = " & rbl_esNacional.SelectedValue
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Accepts an optional minus sign, digits, and then optionally one dot or comma followed by any
    ''' number of digits. For example, "-3", "12,5" and "12," match, while "1.2.3" and ",5" do not.
    ''' </summary>
    Private Function f_bol_esNumero(p_str_valor As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(p_str_valor, "^-?[0-9]+([.,][0-9]*)?$")
    End Function

    ''' <summary>
    ''' Text boxes show the help balloon on click or focus and hide it on blur or key press, while
    ''' the lookups get their text through textoBocadillo.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_catalogo_producto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_producto_catalogo_producto & "')"
        txt_catalogo_producto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_producto_catalogo_producto & "')"
        txt_catalogo_producto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_producto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_catalogo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_familia
        bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo

        txt_codigoInventario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_codigoInventario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_precioVenta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' The price box's key-press attribute is replaced here, so pulsaNumero is appended when
        ' the separator is a comma in order to keep the numeric key filtering.
        txt_precioVenta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

        txt_tiempoConsecucion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoConsecucion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_esNacional.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        ' While the pointer is over the radio list, the document-wide mousedown handler is removed
        ' and then restored on mouse out, so that clicking an option does not immediately hide its
        ' balloon.
        rbl_esNacional.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esNacional.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Only the click and focus handlers are cleared; the blur and key-press handlers stay in
    ''' place, so the price box keeps pulsaNumero.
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
    End Sub

    ''' <summary>
    ''' Shows the "from/to" labels and the upper-bound boxes that f_str_obtenerFiltro reads as the
    ''' price and time maxima.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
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
    ''' Hides the upper-bound inputs outside search mode; their text is not cleared here.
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
