' Drives an ASP.NET user control for one activity catalogue record, which carries activity fields
' plus general catalogue fields, and switches it between a read-only view, a search form and an
' edit form. On the first request the labels and numeric-key rules are set, and with an id in the
' query string s_enlazar fills the controls and picks the form state from editability and
' permissions. The save button then either calls s_guardarFormulario and raises a grid refresh, or
' in state 1 sends the filter built by f_str_obtenerFiltro to the grid. s_cambiarEstadoControles
' restyles every control per state and shows the range boxes only while searching.
Imports samm_logica.Aplicacion
Imports samm_logica.Catalogo
Imports capadatos.samm_datos
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
    Partial Public Class controles_seg_cat_catalogo_actividad_N
        Inherits website.samm_web.formularioASCX
        ' locales ---------------------------------------------------------------
        Private m_bol_registroEditable As Boolean

        ' Eventos ---------------------------------------------------------------
#Region "Propiedades"
        ''' <summary>
        ''' Setup and binding run only on the first request; on postbacks the controls keep their
        ''' posted values and view state, so redoing this would overwrite what the user typed.
        ''' </summary>
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            If Not IsPostBack Then
                s_inicializarControles()

                ' CInt raises an exception when id is present but not numeric. An id of 0 or less
                ' passes through but s_enlazar ignores it.
                If Request.QueryString("id") <> "" Then
                    s_enlazar(CInt(Request.QueryString("id")))
                End If
            End If
        End Sub

        ''' <summary>
        ''' The action depends on the form state. In state 0 the record is saved and the grid is
        ''' told with the "guardarRegistro" command. In state 1 the button acts as a search and
        ''' passes the current filter as the command argument. Any other state does nothing.
        ''' </summary>
        Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
            If Me.a_enu_estadoFormulario = 0 Then
                s_guardarFormulario()
                Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            Else
                If Me.a_enu_estadoFormulario = 1 Then
                    Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
                End If
            End If
        End Sub

        ''' <summary>
        ''' The checkbox posts back, and each change adds or removes the help-bubble scripts on the
        ''' fields.
        ''' </summary>
        Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
            If chb_ayudaCampo.Checked Then
                establecerToolTipAyuda()
            Else
                quitarToolTipAyuda()
            End If
        End Sub
#End Region

        ' Metodos ---------------------------------------------------------------
#Region "Metodos Generador"

        ''' <summary>
        ''' Loads every label from the metadata resources and sets the allowed extra characters for
        ''' the decimal fields. For example, under a culture whose currency decimal separator is
        ''' ",", the filtered text boxes allow "," and the text boxes also get the pulsaNumero key
        ''' handler. Under a "." culture no handler is attached.
        ''' </summary>
        Public Sub s_inicializarControles()
            lbl_catalogo_actividad.Text = Resources.res_metadata.cat_catalogo_actividad_catalogo_actividad
            lbl_esProductiva.Text = Resources.res_metadata.cat_catalogo_actividad_esproductiva
            lbl_duracionEstimada.Text = Resources.res_metadata.cat_catalogo_actividad_duracionestimada
            ' Both the value box and its matching _bus upper-bound box get the same separator, so
            ' range searches accept the same input as editing.
            ftb_duracionEstimada.ValidChars = NumberFormatInfo.CurrentInfo().CurrencyDecimalSeparator
            ftb_duracionEstimada_bus.ValidChars = NumberFormatInfo.CurrentInfo().CurrencyDecimalSeparator
            If ftb_duracionEstimada.ValidChars = "," Then
                txt_duracionEstimada.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
                txt_duracionEstimada_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"

            End If
            lbl_procedimiento.Text = Resources.res_metadata.cat_catalogo_actividad_procedimiento
            lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
            lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
            lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
            lbl_id_unidad.Text = Resources.res_metadata.cat_catalogo_id_unidad
            lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto
            lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
            lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa
            ftb_precioVenta.ValidChars = NumberFormatInfo.CurrentInfo().CurrencyDecimalSeparator
            ftb_precioVenta_bus.ValidChars = NumberFormatInfo.CurrentInfo().CurrencyDecimalSeparator
            If ftb_precioVenta.ValidChars = "," Then
                txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
                txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"

            End If
            lbl_tiempoConsecucion.Text = Resources.res_metadata.cat_catalogo_tiempoconsecucion
            ' Restricts the sub-type lookup to rows whose id_tipoCatalogo is 3.
            bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 3
            lbl_esNacional.Text = Resources.res_metadata.cat_catalogo_esnacional
            vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        End Sub


        ''' <summary>
        ''' Runs the base state handling first, then applies this form's own layout. Styles get the
        ''' suffix "_blo" in the Enlazado state and "_bus" in Buscando, and no suffix in NoEnlazado.
        ''' The sub-type lookup is required only in NoEnlazado.
        ''' </summary>
        Protected Overrides Sub s_cambiarEstadoControles()
            MyBase.s_cambiarEstadoControles()

            ' In the Enlazado state the range boxes are hidden and the sub-type lookup is no
            ' longer required, so a read-only view never fails validation on it.
            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Enlazado Then
                s_ocultarControlesBusqueda()
                s_quitarPropiedadesEdicion()
                txt_catalogo_actividad.CssClass = "txt_formulario_blo"
                rbl_esProductiva.CssClass = "rbl_blo"
                txt_duracionEstimada.CssClass = "txt_numero_blo"
                txt_procedimiento.CssClass = "txt_formulario_blo"
                Dim lCls_registro = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

                txt_catalogo_codigo.CssClass = "txt_formulario_blo"
                bus_familia.CssClass = "_blo"
                bus_subTipoCatalogo.CssClass = "_blo"
                txt_codigoInventario.CssClass = "txt_formulario_blo"
                txt_precioVenta.CssClass = "txt_precio_blo"
                txt_tiempoConsecucion.CssClass = "txt_entero_blo"
                rbl_esNacional.CssClass = "rbl_blo"
            End If
            ' Entering Buscando clears every field first, so that earlier record values do not
            ' become search criteria. It then shows the "from/to" range boxes.
            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscando Then
                s_limpiarControles()
                s_mostrarControlesBusqueda()
                s_quitarPropiedadesEdicion()
                txt_catalogo_actividad.CssClass = "txt_formulario_bus"
                rbl_esProductiva.CssClass = "rbl_bus"
                txt_duracionEstimada.CssClass = "txt_numero_bus"
                txt_procedimiento.CssClass = "txt_formulario_bus"
                Dim lCls_registro = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

                txt_catalogo_codigo.CssClass = "txt_formulario_bus"
                bus_familia.CssClass = "_bus"
                bus_subTipoCatalogo.CssClass = "_bus"
                txt_codigoInventario.CssClass = "txt_formulario_bus"
                txt_precioVenta.CssClass = "txt_precio_bus"
                txt_tiempoConsecucion.CssClass = "txt_entero_bus"
                rbl_esNacional.CssClass = "rbl_bus"
                ftb_precioVenta.ValidChars = NumberFormatInfo.CurrentInfo().CurrencyDecimalSeparator
            End If
            ' NoEnlazado re-enables editing. The sub-type becomes required in validation group
            ' "form", and the price takes its allowed characters from f_str_validarCaracteres
            ' instead of the culture separator.
            If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.NoEnlazado Then
                s_ocultarControlesBusqueda()
                s_controlesEdicion()
                txt_catalogo_actividad.CssClass = "txt_formulario"
                rbl_esProductiva.CssClass = "rbl"
                txt_duracionEstimada.CssClass = "txt_numero"
                txt_procedimiento.CssClass = "txt_formulario"
                Dim lCls_registro = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)

                txt_catalogo_codigo.CssClass = "txt_formulario"
                bus_familia.CssClass = ""
                bus_subTipoCatalogo.CssClass = ""
                txt_codigoInventario.CssClass = "txt_formulario"
                txt_precioVenta.CssClass = "txt_precio"
                txt_tiempoConsecucion.CssClass = "txt_entero"
                rbl_esNacional.CssClass = "rbl"
                ftb_precioVenta.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres()
            End If
            ' Runs after every state change, because the ValidChars of the price box may have just
            ' been reassigned. A "," separator needs pulsaNumero on key presses.
            If ftb_precioVenta.ValidChars = "," Then
                txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"

            End If
        End Sub

        ''' <summary>
        ''' Resets only the main value controls. The _bus upper-bound boxes keep their text, and
        ''' bus_unidad and bus_impuesto are not touched here.
        ''' </summary>
        Public Overrides Sub s_limpiarControles()
            txt_catalogo_actividad.Text = ""
            rbl_esProductiva.SelectedValue = Nothing
            txt_duracionEstimada.Text = ""
            txt_procedimiento.Texto = ""
            txt_catalogo_codigo.Text = ""
            bus_familia.s_limpiar()
            bus_subTipoCatalogo.s_limpiar()
            txt_codigoInventario.Text = ""
            txt_precioVenta.Text = ""
            txt_tiempoConsecucion.Text = ""
            rbl_esNacional.SelectedValue = Nothing
        End Sub

        ''' <summary>
        ''' The base focus runs first, then the client-side focus moves to the activity name box by
        ''' its rendered ClientID.
        ''' </summary>
        Public Overrides Sub Focus()
            MyBase.Focus()

            Me.SetFocus(txt_catalogo_actividad.ClientID)
        End Sub

        ''' <summary>
        ''' Loads the record by id and fills both the activity part and the catalogue part of the
        ''' form. It then sets the form state: 0 (editable) or 2. An id of 0 or below leaves the
        ''' form and the state unchanged.
        ''' </summary>
        Public Sub s_enlazar(p_int_idRegistro As Int32)
            If p_int_idRegistro > 0 Then
                Dim lcls_registro = New cat_catalogo_actividad(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
                a_int_idRegistroSeleccionado = p_int_idRegistro
                a_str_uid = lcls_registro.f_str_getUid
                ' The uid and the "cat_catalogo.actividad" key decide editability. The result
                ' drives both how the lookups are shown and the final state below.
                m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "cat_catalogo.actividad")
                If Not m_bol_registroEditable Then
                    ' Read-only records need display names instead of ids, so the auxiliary texts
                    ' are loaded only in this case.
                    lcls_registro.f_str_enlazarAuxiliares()
                End If

                txt_catalogo_actividad.Text = lcls_registro.a_str_catalogo_actividad
                If lcls_registro.a_bol_esProductiva Then
                    rbl_esProductiva.SelectedValue = "1"
                Else
                    rbl_esProductiva.SelectedValue = "0"
                End If
                ' The "F" format writes the value with two decimals, using the current culture's
                ' separator. For example, 2.5 shows as "2,50" under a "," culture.
                txt_duracionEstimada.Text = String.Format("{0:F}", lcls_registro.a_dbl_duracionEstimada)
                txt_procedimiento.Texto = lcls_registro.a_str_procedimiento
                Dim lCls_catalogo As cat_catalogo = New cat_catalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
                ' From here the catalogue fields are read from lcls_registro, typed as
                ' cat_catalogo. The object built on the line above is not used.
                lCls_catalogo = lcls_registro

                txt_catalogo_codigo.Text = lCls_catalogo.a_str_catalogo_codigo
                ' Editable: the lookup holds the id and its free text is cleared. Read-only: only
                ' the auxiliary name is shown as text.
                If m_bol_registroEditable Then
                    bus_familia.ValorSeleccionado = lCls_catalogo.a_int_id_familia
                    bus_familia.a_str_texto = ""
                Else
                    bus_familia.a_str_texto = lCls_catalogo.a_str_familia_aux
                End If
                If m_bol_registroEditable Then
                    bus_subTipoCatalogo.ValorSeleccionado = lCls_catalogo.a_int_id_subTipoCatalogo
                    bus_subTipoCatalogo.a_str_texto = ""
                Else
                    bus_subTipoCatalogo.a_str_texto = lCls_catalogo.a_str_subTipoCatalogo_aux
                End If
                txt_codigoInventario.Text = lCls_catalogo.a_str_codigoInventario
                ' The "C" format renders the price as a currency string, including the culture's
                ' currency symbol.
                txt_precioVenta.Text = String.Format("{0:C}", lCls_catalogo.a_dbl_precioVenta)
                ' The integer is assigned to Text through VB's implicit conversion to string.
                txt_tiempoConsecucion.Text = lCls_catalogo.a_int_tiempoConsecucion
                If lCls_catalogo.a_bol_esNacional Then
                    rbl_esNacional.SelectedValue = "1"
                Else
                    rbl_esNacional.SelectedValue = "0"
                End If
                ' The selected id was set to a positive value above, so in practice
                ' a_bln_puedeEditar decides between state 0 and state 2. A non-editable record
                ' always gets state 2.
                If m_bol_registroEditable Then
                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                        a_enu_estadoFormulario = 0
                    ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = 0
                    Else
                        a_enu_estadoFormulario = 2
                    End If
                Else
                    a_enu_estadoFormulario = 2
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies the form into the activity record, validates the inventory code, inserts when the
        ''' id is 0, then closes the window through script. It notifies the opener when nx is given.
        ''' An empty radio list or empty numeric box leaves that property at whatever the
        ''' constructor loaded.
        ''' </summary>
        Public Sub s_guardarFormulario()
            Dim lcls_registro = New cat_catalogo_actividad(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            Dim lstr_resultado As String = ""
            lcls_registro.a_str_catalogo_actividad = txt_catalogo_actividad.Text
            If rbl_esProductiva.SelectedValue <> Nothing Then
                lcls_registro.a_bol_esProductiva = CBool(rbl_esProductiva.SelectedValue)
            End If
            If txt_duracionEstimada.Text <> "" Then
                ' CDbl parses with the current culture. Text that does not convert raises an
                ' exception, which ends the save.
                lcls_registro.a_dbl_duracionEstimada = CDbl(txt_duracionEstimada.Text)
            End If
            lcls_registro.a_str_procedimiento = txt_procedimiento.Texto
            Dim lCls_catalogo As cat_catalogo = New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            ' Catalogue-level fields are set through lCls_catalogo, which is assigned from
            ' lcls_registro, the same record that f_strInsertar is called on.
            lCls_catalogo = lcls_registro

            lCls_catalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text
            ' The inventory code is checked against this record's id and the current company for
            ' cat_catalogo. A non-empty result is shown in lbl_mensaje and the save stops here,
            ' before any insert.
            Dim strError = f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, samm_web.web.f_str_empresaActual("cat_catalogo"))
            If strError = "" Then
                lCls_catalogo.a_str_codigoInventario = txt_codigoInventario.Text
                lbl_mensaje.Text = ""
            Else
                lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & strError
                Exit Sub
            End If
            ' -1 is the lookup's "nothing selected" value. In that case the property keeps its
            ' loaded value.
            If bus_familia.ValorSeleccionado <> -1 Then
                lCls_catalogo.a_int_id_familia = bus_familia.ValorSeleccionado
            End If
            If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
                lCls_catalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
            End If
            If bus_unidad.ValorSeleccionado <> -1 Then
                lCls_catalogo.a_int_id_unidad = bus_unidad.ValorSeleccionado
            End If
            If bus_impuesto.ValorSeleccionado <> -1 Then
                lCls_catalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
            End If
            If txt_precioVenta.Text <> "" Then
                lCls_catalogo.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
            End If
            If txt_tiempoConsecucion.Text <> "" Then
                lCls_catalogo.a_int_tiempoConsecucion = CInt(txt_tiempoConsecucion.Text)
            End If
            If rbl_esNacional.SelectedValue <> Nothing Then
                lCls_catalogo.a_bol_esNacional = CBool(rbl_esNacional.SelectedValue)
            End If
            ' Only new records (id 0) call f_strInsertar. For any other id no call is made, so
            ' lstr_resultado stays "" and the success path below runs.
            If Me.a_int_idRegistroSeleccionado = 0 Then
                lstr_resultado = lcls_registro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            End If
            If lstr_resultado <> "" Then
                ' A non-empty result from the insert is raised as an exception with the resource
                ' error prefix. It does not reach lbl_mensaje.
                Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_resultado)
            Else
                ' Takes the record's id after the insert, so the opener receives the new id.
                Me.a_int_idRegistroSeleccionado = lCls_catalogo.a_int_id
                ' nx must be only letters, digits or underscores before it is spliced into the
                ' function name. For example, nx "familia" with new id 42 runs
                ' capturarNuevoID('42','s_busquedaAvanzada_familia()') on the opener, then closes
                ' this window.
                If Request.QueryString("nx") <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(Request.QueryString("nx"), "^\w+$") Then
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & Request.QueryString("nx") & "()');window.close()", False)
                Else
                    CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
                End If
            End If
            ' Restyles the controls for whatever state holds after saving.
            s_cambiarEstadoControles()
        End Sub

        ''' <summary>
        ''' Builds a where clause from every filled search field. It starts with "1=1" so each
        ''' condition can be appended with " and ". The main box of a numeric field is the lower
        ''' bound (&gt;=) and its _bus box is the upper bound (&lt;=). For example, duration "2,5"
        ''' to "10" plus name "a'b" yields: 1=1 and [catalogo.actividad] like '%a''b%' and
        ''' [duracionEstimada] &gt;= 2.5 and [duracionEstimada] &lt;= 10.
        ''' </summary>
        Public Overrides Function f_str_obtenerFiltro() As String
            f_str_obtenerFiltro = "1=1"
            If txt_catalogo_actividad.Text <> "" Then
                ' Text criteria are substring matches. Single quotes are doubled so the value
                ' stays inside the quoted literal.
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [catalogo.actividad] like '%" & txt_catalogo_actividad.Text.Replace("'", "''") & "%'"
            End If
            If rbl_esProductiva.SelectedValue <> "" Then
                ' The radio value ("1" or "0") is appended as is, as a number.
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [esProductiva] = " & rbl_esProductiva.SelectedValue
            End If
            ' The non-short-circuit And also runs IsNumeric on empty text; only numeric text is
            ' used. "," is turned into "." so decimals reach the clause in dot form whatever the
            ' culture.
            If txt_duracionEstimada.Text <> "" And IsNumeric(txt_duracionEstimada.Text) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [duracionEstimada] >= " & txt_duracionEstimada.Text.Replace(",", ".")
            End If
            If txt_duracionEstimada_bus.Text <> "" And IsNumeric(txt_duracionEstimada_bus.Text) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [duracionEstimada] <= " & txt_duracionEstimada_bus.Text.Replace(",", ".")
            End If
            If txt_procedimiento.Texto <> "" Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [procedimiento] like '%" & txt_procedimiento.Texto.Replace("'", "''") & "%'"
            End If
            If txt_catalogo_codigo.Text <> "" Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
            End If
            ' -1 means no lookup selection, so that field adds no condition.
            If bus_familia.ValorSeleccionado <> -1 Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_id_familia] =" & bus_familia.ValorSeleccionado
            End If
            If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
            End If
            If txt_codigoInventario.Text <> "" Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
            End If
            If txt_precioVenta.Text <> "" And IsNumeric(txt_precioVenta.Text) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_precioVenta] >= " & txt_precioVenta.Text.Replace(",", ".")
            End If
            If txt_precioVenta_bus.Text <> "" And IsNumeric(txt_precioVenta_bus.Text) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_precioVenta] <= " & txt_precioVenta_bus.Text.Replace(",", ".")
            End If
            ' These integer bounds are appended without any separator replacement.
            If txt_tiempoConsecucion.Text <> "" And IsNumeric(txt_tiempoConsecucion.Text) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_tiempoConsecucion] >= " & txt_tiempoConsecucion.Text
            End If
            If txt_tiempoConsecucion_bus.Text <> "" And IsNumeric(txt_tiempoConsecucion_bus.Text) Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_tiempoConsecucion] <= " & txt_tiempoConsecucion_bus.Text
            End If
            If rbl_esNacional.SelectedValue <> "" Then
                f_str_obtenerFiltro = f_str_obtenerFiltro & " and [cat_catalogo_actividad_esNacional] = " & rbl_esNacional.SelectedValue
            End If
        End Function

#End Region

#Region "Metodos Especificos"

        ''' <summary>
        ''' Attaches client scripts to each field: click or focus shows the help bubble with that
        ''' field's resource text, and blur or a key press hides it. Composite controls
        ''' (txt_procedimiento and the lookups) take the text through their own bubble property.
        ''' </summary>
        Private Sub establecerToolTipAyuda()
            txt_catalogo_actividad.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_catalogo_actividad & "')"
            txt_catalogo_actividad.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_catalogo_actividad & "')"
            txt_catalogo_actividad.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_catalogo_actividad.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            rbl_esProductiva.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_esproductiva & "')"
            rbl_esProductiva.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_esproductiva & "')"
            ' While the pointer is over the radio list, document.onmousedown is cleared, so a
            ' click inside the list does not run ocultar_bocadillo. Leaving the list restores it.
            rbl_esProductiva.Attributes.Item("onmouseover") = "document.onmousedown = null;"
            rbl_esProductiva.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

            txt_duracionEstimada.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_duracionestimada & "')"
            txt_duracionEstimada.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_duracionestimada & "')"
            txt_duracionEstimada.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            ' This replaces the onkeypress handler set in s_inicializarControles. pulsaNumero is
            ' appended again for a "," separator, or numeric key filtering would be lost while
            ' help is on.
            txt_duracionEstimada.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_duracionEstimada.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

            txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.cat_catalogo_actividad_procedimiento

            txt_catalogo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
            txt_catalogo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
            txt_catalogo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_catalogo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_familia

            bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo


            txt_codigoInventario.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
            txt_codigoInventario.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
            txt_codigoInventario.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_codigoInventario.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_precioVenta.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
            txt_precioVenta.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
            txt_precioVenta.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            ' Same re-append as for duration: the price box's key handler must keep pulsaNumero
            ' when the separator is ",".
            txt_precioVenta.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

            txt_tiempoConsecucion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
            txt_tiempoConsecucion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
            txt_tiempoConsecucion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_tiempoConsecucion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


            rbl_esNacional.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
            rbl_esNacional.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
            rbl_esNacional.Attributes.Item("onmouseover") = "document.onmousedown = null;"
            rbl_esNacional.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        End Sub

        ''' <summary>
        ''' Clears only onclick and onfocus and the composite bubble texts. The onblur and
        ''' onkeypress handlers stay, so the numeric boxes keep pulsaNumero, and a key press can
        ''' still hide an open bubble.
        ''' </summary>
        Private Sub quitarToolTipAyuda()
            txt_catalogo_actividad.Attributes.Item("onclick") = ""
            txt_catalogo_actividad.Attributes.Item("onfocus") = ""
            rbl_esProductiva.Attributes.Item("onclick") = ""
            rbl_esProductiva.Attributes.Item("onfocus") = ""
            txt_duracionEstimada.Attributes.Item("onclick") = ""
            txt_duracionEstimada.Attributes.Item("onfocus") = ""
            txt_procedimiento.TextoBocadillo = ""
            txt_catalogo_codigo.Attributes.Item("onclick") = ""
            txt_catalogo_codigo.Attributes.Item("onfocus") = ""
            bus_familia.textoBocadillo = ""
            bus_subTipoCatalogo.textoBocadillo = ""
            txt_codigoInventario.Attributes.Item("onclick") = ""
            txt_codigoInventario.Attributes.Item("onfocus") = ""
            txt_precioVenta.Attributes.Item("onclick") = ""
            txt_precioVenta.Attributes.Item("onfocus") = ""
            txt_tiempoConsecucion.Attributes.Item("onclick") = ""
            txt_tiempoConsecucion.Attributes.Item("onfocus") = ""
            rbl_esNacional.Attributes.Item("onclick") = ""
            rbl_esNacional.Attributes.Item("onfocus") = ""
        End Sub

        ''' <summary>
        ''' Shows the "from/to" labels and the upper-bound boxes for the three numeric ranges. The
        ''' label texts are set on each call from the control resources.
        ''' </summary>
        Private Sub s_mostrarControlesBusqueda()
            lbl_duracionEstimada_busDesde.Text = Resources.res_controles.Desde
            lbl_duracionEstimada_busA.Text = Resources.res_controles.A
            lbl_duracionEstimada_busDesde.Visible = True
            lbl_duracionEstimada_busA.Visible = True
            txt_duracionEstimada_bus.Visible = True
            lbl_precioVenta_busDesde.Text = Resources.res_controles.Desde
            lbl_precioVenta_busA.Text = Resources.res_controles.A
            lbl_precioVenta_busDesde.Visible = True
            lbl_precioVenta_busA.Visible = True
            txt_precioVenta_bus.Visible = True
            lbl_tiempoConsecucion_busDesde.Text = Resources.res_controles.Desde
            lbl_tiempoConsecucion_busA.Text = Resources.res_controles.A
            lbl_tiempoConsecucion_busDesde.Visible = True
            lbl_tiempoConsecucion_busA.Visible = True
            txt_tiempoConsecucion_bus.Visible = True
        End Sub

        ''' <summary>
        ''' Hides the same range controls as s_mostrarControlesBusqueda. Their text is left as is
        ''' and still feeds f_str_obtenerFiltro if the state later returns to searching.
        ''' </summary>
        Private Sub s_ocultarControlesBusqueda()
            lbl_duracionEstimada_busDesde.Visible = False
            lbl_duracionEstimada_busA.Visible = False
            txt_duracionEstimada_bus.Visible = False
            lbl_precioVenta_busDesde.Visible = False
            lbl_precioVenta_busA.Visible = False
            txt_precioVenta_bus.Visible = False
            lbl_tiempoConsecucion_busDesde.Visible = False
            lbl_tiempoConsecucion_busA.Visible = False
            txt_tiempoConsecucion_bus.Visible = False
        End Sub

        ''' <summary>
        ''' Puts the sub-type lookup in validation group "form" and makes it required. Only
        ''' NoEnlazado calls this.
        ''' </summary>
        Private Sub s_controlesEdicion()
            bus_subTipoCatalogo.a_str_grupoValidacion = "form"
            bus_subTipoCatalogo.a_bln_obligatorio = True
        End Sub

        ''' <summary>
        ''' Clears only the required flag. The validation group stays set from any earlier edit
        ''' state.
        ''' </summary>
        Private Sub s_quitarPropiedadesEdicion()
            bus_subTipoCatalogo.a_bln_obligatorio = False
        End Sub

#End Region

    End Class
End Namespace
