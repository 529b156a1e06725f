' Code-behind for a user control that edits, views and searches "otro" catalog records, including
' both the catalog fields shared with cat_catalogo and the fields specific to this type. On first
' load it fills labels and the rental-period list, then binds the record named by the "id" query
' value. s_enlazar decides from editability and permissions whether the form is in Guardar or
' consultar, and s_cambiarEstadoControles restyles the controls for the current state. The save
' button either persists the record through s_guardarFormulario or, in Buscar, raises the grid
' event with the SQL filter built by f_str_obtenerFiltro.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Public Partial Class controles_seg_cat_catalogo_otro_N
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable. It decides whether lookups receive
    ''' ids or only display text, and whether the form may reach Guardar.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Métodos Página"
    ''' <summary>
    ''' Carga la página
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only the first request initialises and binds, so values typed before a postback are not
        ' overwritten.
        If Not Page.IsPostBack Then
            Call s_inicializarControles()
            ' A missing key yields Nothing, which VB compares equal to "", so binding is skipped
            ' when there is no id. A non-numeric id fails the implicit conversion to Integer.
            If Request.QueryString("id") <> "" Then
                Call s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only the Guardar and Buscar states act on the click; in any other state the button does
        ' nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Guardar Then
            ' An invalid inventory code makes this return without throwing and leaves its message
            ' in lbl_mensaje, which skips the grid event. A failed insert or update throws, which
            ' also skips the event.
            Call s_guardarFormulario()
            If lbl_mensaje.Text = "" Then
                Call OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            End If
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' The filter travels as the command argument, so whoever handles the grid event
            ' applies the search.
            Call OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Toggling the checkbox adds or removes the help balloons on every field at once.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub


#End Region

#Region "Métodos Formulario"
    Sub s_inicializarControles()
        lbl_catalogo_otro.Text = Resources.res_metadata.cat_catalogo_otro_catalogo_otro
        lbl_costo.Text = Resources.res_metadata.cat_catalogo_otro_costo

        ' Under a culture whose currency decimal separator is ",", ValidChars becomes "," and
        ' pulsaNumero is attached to the keypress. With "." no handler is added.
        ftb_costo.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_costo_bus.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
            txt_costo_bus.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If

        lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
        lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa

        ftb_precioVenta.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_precioVenta_bus.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
            txt_precioVenta_bus.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If

        lbl_tiempoConsecucion.Text = Resources.res_metadata.cat_catalogo_tiempoconsecucion
        lbl_esNacional.Text = Resources.res_metadata.cat_catalogo_esnacional
        lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_id_unidad.Text = Resources.res_metadata.cat_catalogo_id_unidad
        lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        ' VB's & turns the enum into its numeric value. This limits the subtype lookup to subtypes
        ' of the catalogo_otro catalog type.
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & enu_tipoCatalogo.catalogo_otro

        lbl_periodoAlquiler.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_otro_periodoAlquiler")
        ' The guard keeps repeated calls from adding the items twice. The first item has value 0;
        ' s_limpiarControles resets to "0" and the filter ignores 0, so 0 means "no period".
        If drp_periodoAlquiler.Items.Count = 0 Then
            drp_periodoAlquiler.Items.Add(New ListItem(samm_web.web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), 0))
            ' Each item shows the enum member's name and carries its numeric value, which is what
            ' gets saved and filtered on.
            drp_periodoAlquiler.Items.Add(New ListItem(enu_periodoAlquiler.Hora.ToString, enu_periodoAlquiler.Hora))
            drp_periodoAlquiler.Items.Add(New ListItem(enu_periodoAlquiler.Día.ToString, enu_periodoAlquiler.Día))
            drp_periodoAlquiler.Items.Add(New ListItem(enu_periodoAlquiler.Mes.ToString, enu_periodoAlquiler.Mes))
            drp_periodoAlquiler.Items.Add(New ListItem(enu_periodoAlquiler.Año.ToString, enu_periodoAlquiler.Año))
        End If
    End Sub


    ''' <summary>
    ''' Runs the base state change, then applies CSS classes by suffix: "_blo" for consultar, "_bus"
    ''' for Buscar and no suffix for Guardar. The range inputs are visible only in Buscar.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consultar Then
            s_ocultarControlesBusqueda()

            txt_catalogo_otro.CssClass = "txt_formulario_blo"
            txt_costo.CssClass = "txt_precio_blo"
            Dim catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            drp_periodoAlquiler.CssClass = "drp_blo"
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Entering search empties every field, including the three upper-bound boxes that
            ' s_limpiarControles does not touch, so the search starts with no criteria.
            s_limpiarControles()
            txt_costo_bus.Text = ""
            txt_precioVenta_bus.Text = ""
            txt_tiempoConsecucion_bus.Text = ""
            s_mostrarControlesBusqueda()

            txt_catalogo_otro.CssClass = "txt_formulario_bus"
            txt_costo.CssClass = "txt_precio_bus"
            Dim catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            drp_periodoAlquiler.CssClass = "drp_bus"

            ' Search keeps the culture's decimal separator, while Guardar takes its allowed
            ' characters from Aplicacion.f_str_validarCaracteres.
            ftb_precioVenta.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            ftb_costo.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Guardar Then
            s_ocultarControlesBusqueda()

            txt_catalogo_otro.CssClass = "txt_formulario"
            txt_costo.CssClass = "txt_precio"
            Dim catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario"
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            drp_periodoAlquiler.CssClass = "drp"

            ftb_precioVenta.ValidChars = Aplicacion.f_str_validarCaracteres()
            ftb_costo.ValidChars = Aplicacion.f_str_validarCaracteres()
        End If

        ' Runs after any state change, so the comma keypress handler follows whatever ValidChars
        ' the current state set.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If

        If ftb_costo.ValidChars = "," Then
            txt_costo.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If

    End Sub

    ''' <summary>
    ''' Clears the bound fields and both lookups. The period list returns to its value-0
    ''' placeholder, so SelectedValue "0" must exist, which s_inicializarControles guarantees.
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
        drp_periodoAlquiler.SelectedValue = "0"
    End Sub

    ''' <summary>
    ''' Besides the base focus, places the cursor on the first field, the item name.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_catalogo_otro.ClientID)
    End Sub

    ''' <summary>
    ''' A zero or negative id does nothing and leaves the form state unchanged. Otherwise it loads
    ''' the record, records its uid and editability, fills every field and then picks the form
    ''' state.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then

            Dim catalogo_otro As New cat_catalogo_otro(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            'REGISTRO SELECCIONADO

            'uid del registro seleccionado
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = catalogo_otro.f_str_getUid

            ' The uid and the table name decide editability. Every later branch that splits lookup
            ' text from ids or Guardar from consultar reads this flag.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.otro")

            If Not m_bol_registroEditable Then
                ' Only read-only records load the auxiliary texts that are shown below in the
                ' lookups in place of ids.
                catalogo_otro.f_str_enlazarAuxiliares()
            End If

            '____________
            'VALORES CAMPOS

            txt_catalogo_otro.Text = catalogo_otro.a_str_catalogo_otro
            ' "{0:C}" formats the value as currency in the current culture, so 1234.5 appears as
            ' "$1,234.50" under en-US.
            txt_costo.Text = String.Format("{0:C}", catalogo_otro.a_dbl_costo)

            Dim catalogo As New cat_catalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            ' After this line, catalogo refers to the same object as catalogo_otro, so the base
            ' catalog fields are read from the loaded record.
            catalogo = catalogo_otro
            txt_catalogo_codigo.Text = catalogo.a_str_catalogo_codigo
            txt_codigoInventario.Text = catalogo.a_str_codigoInventario
            txt_precioVenta.Text = String.Format("{0:C}", catalogo.a_dbl_precioVenta)
            txt_tiempoConsecucion.Text = catalogo.a_int_tiempoConsecucion
            ' The radio list uses "1" and "0". On save, VB converts "1" to True and "0" to False.
            If catalogo.a_bol_esNacional Then
                rbl_esNacional.SelectedValue = "1"
            Else
                rbl_esNacional.SelectedValue = "0"
            End If
            ' An editable record gives the lookup its id and empty text so the lookup can show its
            ' own text. A read-only one receives only the stored display text.
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = catalogo.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = catalogo.a_str_familia_aux
            End If

            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = catalogo.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = catalogo.a_str_subTipoCatalogo_aux
            End If

            ' The integer becomes a string that must match one of the list values. This is why
            ' Page_Load fills the list before binding; an unknown value raises
            ' ArgumentOutOfRangeException.
            drp_periodoAlquiler.SelectedValue = catalogo_otro.a_int_periodoAlquiler

            '_______________
            'estado Registro
            If m_bol_registroEditable Then
                ' The id was set from a positive argument above, so an editable record reaches
                ' Guardar only with edit rights and otherwise falls to consultar.
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Guardar
                    Return
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Guardar
                    Return
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consultar
                    Return
                End If
            Else
                ' Records that are not editable always open read-only, whatever the user's rights.
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.consultar
                Return
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies the fields onto the record object, stopping early if the inventory code is rejected.
    ''' It then inserts when the id is 0 or updates otherwise; on success it stores the new id,
    ''' closes the popup window and restyles the controls.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim catalogo_otro As New cat_catalogo_otro(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim resultado As String = ""

        catalogo_otro.a_str_catalogo_otro = txt_catalogo_otro.Text
        ' An empty box leaves the value the constructor loaded. Non-empty text is converted
        ' implicitly to Double, and non-numeric text throws.
        If txt_costo.Text <> "" Then
            catalogo_otro.a_dbl_costo = txt_costo.Text
        End If

        Dim catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        ' Aliases catalogo to catalogo_otro, so the base catalog fields set through catalogo land
        ' on the object that is inserted or updated.
        catalogo = catalogo_otro

        catalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text
        ' The code is checked together with the current id and the company of cat_catalogo. An
        ' empty result means valid; any other text is shown as the reason and the save stops here.
        Dim str_resultado = samm_logica.Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, samm_web.web.f_str_empresaActual("cat_catalogo"))
        If str_resultado = "" Then
            catalogo.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido + ": " + str_resultado
            Exit Sub
        End If

        If txt_precioVenta.Text <> "" Then
            catalogo.a_dbl_precioVenta = txt_precioVenta.Text
        End If

        If txt_tiempoConsecucion.Text <> "" Then
            catalogo.a_int_tiempoConsecucion = txt_tiempoConsecucion.Text
        End If

        ' An unselected RadioButtonList returns "", which VB treats as equal to Nothing, so an
        ' empty choice keeps the loaded value.
        If rbl_esNacional.SelectedValue <> Nothing Then
            catalogo.a_bol_esNacional = rbl_esNacional.SelectedValue
        End If

        ' The lookups report -1 when nothing is chosen; in that case the record keeps its existing
        ' family, subtype, unit and tax ids.
        If bus_familia.ValorSeleccionado <> -1 Then
            catalogo.a_int_id_familia = bus_familia.ValorSeleccionado
        End If


        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            catalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If


        If bus_unidad.ValorSeleccionado <> -1 Then
            catalogo.a_int_id_unidad = bus_unidad.ValorSeleccionado
        End If


        If bus_impuesto.ValorSeleccionado <> -1 Then
            catalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        End If

        ' The placeholder "0" is stored as period 0.
        catalogo_otro.a_int_periodoAlquiler = drp_periodoAlquiler.SelectedValue


        ' Id 0 means a new record, which needs the license and current company to insert. For both
        ' paths an empty result string signals success.
        If a_int_idRegistroSeleccionado = 0 Then
            resultado = catalogo_otro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            resultado = catalogo_otro.f_strActualizar(Nothing)
        End If

        If resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + resultado)
        Else
            ' After an insert the generated id is read back from the shared object, so later steps
            ' see the new record.
            a_int_idRegistroSeleccionado = catalogo.a_int_id
            ' With nx="familia", the opener receives the new id and the callback name
            ' 's_busquedaAvanzada_familia()'. JavaScriptStringEncode escapes nx so it stays inside
            ' the quoted script string.
            If Request.QueryString("nx") <> "" Then
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & Global.System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            ' Restyles the controls for the current state after a successful save.
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Starting from "1=1" lets every criterion be appended with " and". Text is LIKE-matched with
    ''' quotes doubled, and each main numeric box is the lower bound while its "_bus" twin is the
    ''' upper bound.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim filtro As String = "1=1"

        If txt_catalogo_otro.Text <> "" Then
            filtro = filtro + " and [catalogo.otro] like '%" & txt_catalogo_otro.Text.Replace("'", "''") & "%'"
        End If

        If txt_costo.Text <> "" Then
            ' Val only reads "." as a decimal point, hence the comma swap. "10,5" becomes 10.5,
            ' "1.234,5" becomes "1.234.5" and Val stops at 1.234, and "$10" gives 0.
            filtro = filtro + " and [costo] >= " & Val(txt_costo.Text.Replace(",", ".")).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_costo_bus.Text <> "" Then
            filtro = filtro + " and [costo] <= " & Val(txt_costo_bus.Text.Replace(",", ".")).ToString(Globalization.CultureInfo.InvariantCulture)
        End If


        If txt_catalogo_codigo.Text <> "" Then
            filtro = filtro + " and [cat_catalogo_otro_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        End If

        If txt_codigoInventario.Text <> "" Then
            filtro = filtro + " and [cat_catalogo_otro_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        End If


        If txt_precioVenta.Text <> "" Then
            filtro = filtro + " and [cat_catalogo_otro_precioVenta] >= " & Val(txt_precioVenta.Text.Replace(",", ".")).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_precioVenta_bus.Text <> "" Then
            filtro = filtro + " and [cat_catalogo_otro_precioVenta] <= " & Val(txt_precioVenta_bus.Text.Replace(",", ".")).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_tiempoConsecucion.Text <> "" Then
            filtro = filtro + " and [cat_catalogo_otro_tiempoConsecucion] >= " & Val(txt_tiempoConsecucion.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_tiempoConsecucion_bus.Text <> "" Then
            filtro = filtro + " and [cat_catalogo_otro_tiempoConsecucion] <= " & Val(txt_tiempoConsecucion_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If rbl_esNacional.SelectedValue <> "" Then
            ' The radio value "1" or "0" is inserted as a bare number.
            filtro = filtro + " and [cat_catalogo_otro_esNacional] = " & rbl_esNacional.SelectedValue
        End If

        If bus_familia.ValorSeleccionado <> -1 Then
            filtro = filtro + " and [cat_catalogo_otro_id_familia] =" & bus_familia.ValorSeleccionado
        End If

        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            filtro = filtro + " and [cat_catalogo_otro_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        End If

        ' SelectedValue "0" compares numerically to 0, so the placeholder adds no condition.
        If drp_periodoAlquiler.SelectedValue <> 0 Then
            filtro = filtro + " and [cat_catalogo_otro_periodoAlquier] = " & drp_periodoAlquiler.SelectedValue
        End If

        Return filtro
    End Function

#End Region

#Region "Utilidades"

    ''' <summary>
    ''' Each field shows its help text in a balloon on click or focus and hides it on blur or
    ''' keypress. Assigning onkeypress replaces any earlier handler, so the price fields append
    ''' pulsaNumero again when the separator is ",".
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_catalogo_otro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_catalogo_otro & "')"
        txt_catalogo_otro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_catalogo_otro & "')"
        txt_catalogo_otro.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_otro.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_costo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_costo & "')"
        txt_costo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_otro_costo & "')"
        txt_costo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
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
        ' While the mouse is over the radio list, document mousedown no longer hides the balloon;
        ' leaving the list restores ocultar_bocadillo.
        rbl_esNacional.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esNacional.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        ' The lookup controls receive the help text through a property instead of script
        ' attributes.
        bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_familia

        bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo

        drp_periodoAlquiler.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_otro_periodoAlquiler") & "')"
        drp_periodoAlquiler.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_otro_periodoAlquiler") & "')"
        drp_periodoAlquiler.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        drp_periodoAlquiler.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Only the click and focus handlers are cleared. The blur and keypress handlers stay, so the
    ''' price fields keep pulsaNumero.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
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

        drp_periodoAlquiler.Attributes("onclick") = ""
        drp_periodoAlquiler.Attributes("onfocus") = ""
    End Sub


    ''' <summary>
    ''' Shows the "desde"/"a" labels and the upper-bound box for cost, sale price and acquisition
    ''' time. These are the boxes f_str_obtenerFiltro reads as maximums.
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
    ''' Hides the same three range sets; consultar and Guardar call this, so only Buscar shows them.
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
    ''' Si el sub tipo tarifa se oculta el campo tarifa entonces
    ''' </summary>
    Protected Sub bus_subTipoCatalogo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles bus_subTipoCatalogo.seleccionar
        ' Loads the chosen subtype and hides the cost field when its name contains "Tarifa". The
        ' match is case-sensitive.
        Dim id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        Dim subTipoCatalogo As New cat_subtipoCatalogo(id_subTipoCatalogo, samm_web.web.f_int_usuarioActual)
        If subTipoCatalogo.a_str_subtipoCatalogo.Contains("Tarifa") Then
            lbl_costo.Visible = False
            txt_costo.Visible = False
        Else
            lbl_costo.Visible = True
            txt_costo.Visible = True
        End If
    End Sub

#End Region

End Class
End Namespace
