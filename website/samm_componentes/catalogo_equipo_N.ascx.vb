' Code-behind for a user control that shows, searches and saves equipment catalog records, which
' combine equipment fields with the shared catalog fields. On first load it sets the labels and
' defaults, and when an "id" is in the query string it loads that record and switches the form to
' Editar or Consultar. The base class's form state (Consultar, Buscar, Editar) drives
' s_cambiarEstadoControles, which restyles the fields and toggles the range-search controls. The
' save button either persists the record and closes the popup window, or builds a filter string
' from the fields and passes it to the grid through OnActualizaGrilla. m_bol_registroEditable is
' set while a record loads and decides whether the lookup controls get ids or read-only text.
Imports System.Globalization
Imports AjaxControlToolkit
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_componentes
Partial Class controles_seg_cat_catalogo_equipo_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set only by s_enlazar. It is a plain field rather than view state, so it holds a value only
    ''' during the request that loaded the record, and False otherwise.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Runs the setup only on the first GET, so postbacks keep the values the user typed. A
    ''' non-numeric "id" makes CInt throw, and an id of 0 or less loads nothing.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' In Editar it saves and then tells the grid to refresh. If s_guardarFormulario returns early
    ''' on an invalid code, the event is still raised; a thrown save error stops it. In Buscar the
    ''' filter text travels as the command argument. Any other state does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Turns the per-field help bubbles on or off on the client.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Called once on first load, before s_enlazar, so the default subtype it picks is overwritten
    ''' when a record is loaded.
    ''' </summary>
    Public Sub s_inicializarControles()
        'prepara los controles del formulario inicialmente
        'asignar textos
        lbl_catalogo_equipo.Text = Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo
        lbl_id_marca.Text = Resources.res_metadata.cat_catalogo_equipo_id_marca
        lbl_garantiaDias.Text = Resources.res_metadata.cat_catalogo_equipo_garantiameses
        lbl_garantiaHoras.Text = Resources.res_metadata.cat_catalogo_equipo_garantiahoras
        lbl_manejaHorometro.Text = Resources.res_metadata.cat_catalogo_equipo_manejahorometro
        'captura de maestro
        'captura propia
        lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
        lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto
        lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa
        lbl_tiempoConsecucion.Text = Resources.res_metadata.cat_catalogo_tiempoconsecucion
        lbl_esNacional.Text = Resources.res_metadata.cat_catalogo_esnacional

        ' The validation summary heads its list with the required-fields message.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        'defecto equipos
        Dim dtt_subTipoCatalogo As DataTable = cat_subtipoCatalogo.f_dttcat_subtipoCatalogos("id_tipocatalogo=1 and subtipocatalogo= 'Equipos (Modelos de equipos).'", "", "id", "")
        If dtt_subTipoCatalogo.Rows.Count > 0 Then
            bus_subTipoCatalogo.ValorSeleccionado = CType(dtt_subTipoCatalogo.Rows(0)("id"), Integer)
        End If

        ' The price filters accept the current culture's currency decimal separator. For example,
        ' a culture using "," yields ValidChars ",", and a culture using "." yields ".".
        ftb_precioVenta.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_precioVenta_bus.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        ' Only when the separator is a comma, both price boxes also get the client pulsaNumero key
        ' handler.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If

    End Sub

    ''' <summary>
    ''' The base class runs first, then each state sets its own CSS suffix: "_blo" for read-only,
    ''' "_bus" for search, none for editing.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Consultar hides the upper-bound boxes and drops the required flag on the brand lookup.
        If a_enu_estadoFormulario = enu_estadoFormulario.Consultar Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_catalogo_equipo.CssClass = "txt_formulario_blo"
            bus_marca.CssClass = "_blo"
            txt_garantiaDias.CssClass = "txt_entero_blo"
            txt_garantiaHoras.CssClass = "txt_entero_blo"
            rbl_manejaHorometro.CssClass = "rbl_blo"
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
        End If

        ' Buscar clears every field first, so values from a viewed record don't become filters. It
        ' then shows the "desde/a" range boxes and makes the brand optional.
        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_catalogo_equipo.CssClass = "txt_formulario_bus"
            bus_marca.CssClass = "_bus"
            txt_garantiaDias.CssClass = "txt_entero_bus"
            txt_garantiaHoras.CssClass = "txt_entero_bus"
            rbl_manejaHorometro.CssClass = "rbl_bus"
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            ' Only the main price extender is refreshed here; the upper-bound one keeps what
            ' s_inicializarControles set.
            ftb_precioVenta.ValidChars = CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        End If

        ' Editar makes the brand required in validation group "form", and takes the price's
        ' allowed characters from Aplicacion instead of the culture.
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            txt_catalogo_equipo.CssClass = "txt_formulario"
            bus_marca.CssClass = ""
            txt_garantiaDias.CssClass = "txt_entero"
            txt_garantiaHoras.CssClass = "txt_entero"
            rbl_manejaHorometro.CssClass = "rbl"
            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            ftb_precioVenta.ValidChars = Aplicacion.f_str_validarCaracteres()
        End If

        ' Re-attaches the comma key handler to the main price box when the current ValidChars is
        ' exactly ",".
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If

    End Sub

    ''' <summary>
    ''' Called by Buscar mode before searching. Setting SelectedValue to Nothing clears both radio
    ''' lists, and the lookups reset through their own s_limpiar.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_catalogo_equipo.Text = ""
        bus_marca.s_limpiar()
        txt_garantiaDias.Text = ""
        txt_garantiaHoras.Text = ""
        rbl_manejaHorometro.SelectedValue = Nothing
        txt_catalogo_codigo.Text = ""
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""
        txt_tiempoConsecucion.Text = ""
        rbl_esNacional.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' After the base focus, the client focus moves to the first field, the equipment name box.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        SetFocus(txt_catalogo_equipo.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of 0 or less leave the form untouched. Otherwise it fills every field from one record
    ''' and then picks the form state.
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            'lanza algunos campos del formulario desde una fuente de datos en la tabla
            Dim inst_catalogo_equipo As cat_catalogo_equipo = New cat_catalogo_equipo(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual)

            ' Keeps the id and uid for the later save and the editable check.
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = inst_catalogo_equipo.f_str_getUid()

            ' Records that can't be edited have their related names loaded so the lookups can show
            ' text; editable ones get the selected id instead.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.equipo")
            If Not m_bol_registroEditable Then
                inst_catalogo_equipo.f_str_enlazarAuxiliares()
            End If

            txt_catalogo_equipo.Text = inst_catalogo_equipo.a_str_catalogo_equipo
            If m_bol_registroEditable Then
                bus_marca.ValorSeleccionado = inst_catalogo_equipo.a_int_id_marca
                ' The text is blanked so the lookup shows the entry for the id set above.
                bus_marca.a_str_texto = ""
            Else
                bus_marca.a_str_texto = inst_catalogo_equipo.a_str_marca_aux
            End If
            txt_garantiaDias.Text = inst_catalogo_equipo.a_int_garantiaMeses
            txt_garantiaHoras.Text = inst_catalogo_equipo.a_int_garantiaHoras
            If inst_catalogo_equipo.a_bol_manejaHorometro Then
                rbl_manejaHorometro.SelectedValue = "1"
            Else
                rbl_manejaHorometro.SelectedValue = "0"
            End If

            ' After the assignment, the shared catalog fields below are read from the equipment
            ' record already loaded.
            Dim inst_catalogo As New cat_catalogo(p_int_idRegistro, website.samm_web.web.f_int_usuarioActual)
            inst_catalogo = inst_catalogo_equipo

            txt_catalogo_codigo.Text = inst_catalogo.a_str_catalogo_codigo
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = inst_catalogo.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = inst_catalogo.a_str_familia_aux
            End If
            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = inst_catalogo.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = inst_catalogo.a_str_subTipoCatalogo_aux
            End If
            txt_codigoInventario.Text = inst_catalogo.a_str_codigoInventario
            ' Formats the price as currency in the current culture, for example 1500 as
            ' "$1,500.00" under en-US.
            txt_precioVenta.Text = String.Format("{0:C}", (inst_catalogo.a_dbl_precioVenta))
            txt_tiempoConsecucion.Text = inst_catalogo.a_int_tiempoConsecucion
            If inst_catalogo.a_bol_esNacional Then
                rbl_esNacional.SelectedValue = "1"
            Else
                rbl_esNacional.SelectedValue = "0"
            End If
            '-----------------------------------------------------------------
            If m_bol_registroEditable Then 'puede editarse un registro no editable para fines de consulta
                'cambiar el estado del formulario
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then 'nuevo
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consultar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consultar
            End If

        End If
    End Sub

    ''' <summary>
    ''' Writes the form into a cat_catalogo_equipo for the selected id (0 means new). It inserts or
    ''' updates, then closes the popup window. Validation and save failures end it early.
    ''' </summary>
    Public Sub s_guardarFormulario()
        'hace el proceso de guardar el formulario

        Dim inst As New cat_catalogo_equipo(a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual)
        Dim str_resultado As String = ""


        inst.a_str_catalogo_equipo = txt_catalogo_equipo.Text
        ' A lookup value of -1 means nothing was chosen, so the field keeps the value loaded with
        ' the instance.
        If bus_marca.ValorSeleccionado <> -1 Then inst.a_int_id_marca = bus_marca.ValorSeleccionado

        If txt_garantiaDias.Text <> "" Then inst.a_int_garantiaMeses = CInt(txt_garantiaDias.Text)
        If txt_garantiaHoras.Text <> "" Then inst.a_int_garantiaHoras = CInt(txt_garantiaHoras.Text)
        ' CBool turns the radio value "1" into True and "0" into False. An empty selection leaves
        ' the flag unchanged.
        If rbl_manejaHorometro.SelectedValue <> Nothing Then inst.a_bol_manejaHorometro = CBool(rbl_manejaHorometro.SelectedValue)

        Dim inst_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, website.samm_web.web.f_int_usuarioActual)
        ' The catalog fields set below go through this variable onto the same instance that is
        ' saved.
        inst_catalogo = inst

        inst_catalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text
        ' The inventory code is checked against this record id and the current company. Any
        ' message returned aborts the save and is shown to the user; nothing has been persisted at
        ' that point.
        Dim rta As String = samm_logica.Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, website.samm_web.web.f_str_empresaActual("cat_catalogo"))
        If rta = "" Then
            inst_catalogo.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & rta
            Return
        End If

        If bus_familia.ValorSeleccionado <> -1 Then inst_catalogo.a_int_id_familia = bus_familia.ValorSeleccionado
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then inst_catalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        If txt_precioVenta.Text <> "" Then inst_catalogo.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
        If txt_tiempoConsecucion.Text <> "" Then inst_catalogo.a_int_tiempoConsecucion = CInt(txt_tiempoConsecucion.Text)
        ' The tax lookup is read here even though no label for it is set in
        ' s_inicializarControles.
        If bus_impuesto.ValorSeleccionado <> -1 Then inst_catalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        If rbl_esNacional.SelectedValue <> Nothing Then inst_catalogo.a_bol_esNacional = CBool(rbl_esNacional.SelectedValue)

        ' Id 0 inserts using the license and current company; any other id updates that record.
        If a_int_idRegistroSeleccionado = 0 Then
            'si es un formulario nuevo
            str_resultado = inst.f_strInsertar(website.samm_web.web.f_str_licencia(True), website.samm_web.web.f_str_empresaActual(), Nothing)
        Else
            'si es un formulario editado
            str_resultado = inst.f_strActualizar(Nothing)
        End If

        ' A non-empty result is an error text from the data layer. It is raised as an exception,
        ' so the state refresh at the end is skipped.
        If str_resultado <> "" Then
            'aqui quiere decir que el procedimiento guardar retorno un error
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        Else
            ' After an insert the instance holds the generated id, which is stored so later saves
            ' update rather than insert.
            a_int_idRegistroSeleccionado = inst.a_int_id 'cargarlo con el nuevo id que se genero
            Dim str_nx As String = Request.QueryString("nx")
            ' The "nx" suffix is spliced into a JavaScript function name, so it is used only when
            ' it passes f_bol_sufijoFuncion. For example, nx="marca" calls
            ' s_busquedaAvanzada_marca() on the opener with the new id. A suffix such as "a;b"
            ' fails the check and the window just closes.
            If str_nx <> "" AndAlso f_bol_sufijoFuncion(str_nx) Then
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & str_nx & "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
        End If
        ' Reached only after a successful save; it reapplies styling for the current state.
        s_cambiarEstadoControles()
    End Sub

    ''' <summary>
    ''' Builds a WHERE-style condition for the grid. It starts with "1=1" so every clause can begin
    ''' with " and", and an empty form yields just "1=1".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        'monta el filtro que se utilizara en la grilla de acuerdo a los filtros seleccionados en el formulario
        Dim str_filtro As String = "1=1"

        ' Text filters become LIKE '%value%', with single quotes doubled. For example, O'Neil
        ' becomes '%O''Neil%'.
        If txt_catalogo_equipo.Text <> "" Then str_filtro = str_filtro + " and [catalogo.equipo] like '%" + txt_catalogo_equipo.Text.Replace("'", "''") + "%'"
        If bus_marca.ValorSeleccionado <> -1 Then str_filtro = str_filtro + " and [id_marca] =" & bus_marca.ValorSeleccionado

        ' Each numeric pair works as a range: the main box is the lower bound (>=) and the _bus
        ' box the upper bound (<=). Either may be left empty.
        If txt_garantiaDias.Text <> "" Then str_filtro = str_filtro + " and [garantiaDias] >= " + f_str_numeroFiltro(txt_garantiaDias.Text)
        If txt_garantiaDias_bus.Text <> "" Then str_filtro = str_filtro + " and [garantiaDias] <= " + f_str_numeroFiltro(txt_garantiaDias_bus.Text)
        If txt_garantiaHoras.Text <> "" Then str_filtro = str_filtro + " and [garantiaHoras] >= " + f_str_numeroFiltro(txt_garantiaHoras.Text)
        If txt_garantiaHoras_bus.Text <> "" Then str_filtro = str_filtro + " and [garantiaHoras] <= " + f_str_numeroFiltro(txt_garantiaHoras_bus.Text)
        ' The radio value "1" or "0" is appended as it stands; an empty selection adds no clause.
        If rbl_manejaHorometro.SelectedValue <> "" Then str_filtro = str_filtro + " and [manejaHorometro] = " + rbl_manejaHorometro.SelectedValue
        If txt_catalogo_codigo.Text <> "" Then str_filtro = str_filtro + " and [cat_catalogo_equipo_catalogo_codigo] like '%" + txt_catalogo_codigo.Text.Replace("'", "''") + "%'"
        If bus_familia.ValorSeleccionado <> -1 Then str_filtro = str_filtro + " and [cat_catalogo_equipo_id_familia] =" & bus_familia.ValorSeleccionado
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then str_filtro = str_filtro + " and [cat_catalogo_equipo_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        If txt_codigoInventario.Text <> "" Then str_filtro = str_filtro + " and [cat_catalogo_equipo_codigoInventario] like '%" + txt_codigoInventario.Text.Replace("'", "''") + "%'"

        ' Commas become periods because Val reads only "." as the decimal point. For example,
        ' "12,5" becomes "12.5" and filters with 12.5, where Val would otherwise stop at the comma
        ' and give 12.
        If txt_precioVenta.Text <> "" Then str_filtro = str_filtro + " and [cat_catalogo_equipo_precioVenta] >= " + f_str_numeroFiltro(txt_precioVenta.Text.Replace(",", "."))
        If txt_precioVenta_bus.Text <> "" Then str_filtro = str_filtro + " and [cat_catalogo_equipo_precioVenta] <= " + f_str_numeroFiltro(txt_precioVenta_bus.Text.Replace(",", "."))
        If txt_tiempoConsecucion.Text <> "" Then str_filtro = str_filtro + " and [cat_catalogo_equipo_tiempoConsecucion] >= " + f_str_numeroFiltro(txt_tiempoConsecucion.Text)
        If txt_tiempoConsecucion_bus.Text <> "" Then str_filtro = str_filtro + " and [cat_catalogo_equipo_tiempoConsecucion] <= " + f_str_numeroFiltro(txt_tiempoConsecucion_bus.Text)


        If rbl_esNacional.SelectedValue <> "" Then str_filtro = str_filtro + " and [cat_catalogo_equipo_esNacional] = " + rbl_esNacional.SelectedValue
        Return str_filtro
    End Function

    ''' <summary>
    ''' Accepts only letters, digits, "_" and "$", the characters allowed in a JavaScript
    ''' identifier. It returns False at the first other character; an empty string returns True,
    ''' which the caller guards against.
    ''' </summary>
    Private Function f_bol_sufijoFuncion(p_str_valor As String) As Boolean
        'el sufijo forma parte del nombre de una funcion javascript
        For Each chr_caracter As Char In p_str_valor
            If Not (Char.IsLetterOrDigit(chr_caracter) OrElse chr_caracter = "_"c OrElse chr_caracter = "$"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Val reads the leading numeric part and ignores the rest, so only a number reaches the
    ''' filter. For example, "12abc" gives "12" and "abc" gives "0". Invariant culture keeps "." as
    ''' the decimal point in the output.
    ''' </summary>
    Private Function f_str_numeroFiltro(p_str_valor As String) As String
        'solo deja pasar un valor numerico al filtro
        Return Val(p_str_valor).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Each text box shows its help text on click or focus and hides it on blur or keypress. The
    ''' lookups receive the text through textoBocadillo. The radio lists swap document.onmousedown
    ''' on hover so that clicking inside the list doesn't hide the bubble.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_catalogo_equipo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_catalogo_equipo & "')"
        txt_catalogo_equipo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_catalogo_equipo & "')"
        txt_catalogo_equipo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_equipo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_marca.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_equipo_id_marca

        txt_garantiaDias.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_garantiameses & "')"
        txt_garantiaDias.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_garantiameses & "')"
        txt_garantiaDias.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaDias.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_garantiaHoras.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_garantiahoras & "')"
        txt_garantiaHoras.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_garantiahoras & "')"
        txt_garantiaHoras.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaHoras.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_manejaHorometro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_manejahorometro & "')"
        rbl_manejaHorometro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_equipo_manejahorometro & "')"
        rbl_manejaHorometro.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_manejaHorometro.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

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
        ' The price box's keypress both hides the bubble and, when the separator is a comma, keeps
        ' the pulsaNumero handler set in s_inicializarControles.
        txt_precioVenta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

        txt_tiempoConsecucion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoConsecucion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_esNacional.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esNacional.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Only onclick and onfocus are cleared. The onblur and onkeypress handlers remain, which keeps
    ''' the price box's pulsaNumero key handling in place.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_catalogo_equipo.Attributes("onclick") = ""
        txt_catalogo_equipo.Attributes("onfocus") = ""

        bus_marca.textoBocadillo = ""

        txt_garantiaDias.Attributes("onclick") = ""
        txt_garantiaDias.Attributes("onfocus") = ""

        txt_garantiaHoras.Attributes("onclick") = ""
        txt_garantiaHoras.Attributes("onfocus") = ""

        rbl_manejaHorometro.Attributes("onclick") = ""
        rbl_manejaHorometro.Attributes("onfocus") = ""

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
    ''' Shows the upper-bound box and its "desde/a" labels for each of the four numeric ranges used
    ''' by f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        'minimo y maximo	
        lbl_garantiaDias_busDesde.Text = Resources.res_controles.desde
        lbl_garantiaDias_busA.Text = Resources.res_controles.a
        lbl_garantiaDias_busDesde.Visible = True
        lbl_garantiaDias_busA.Visible = True
        txt_garantiaDias_bus.Visible = True

        'minimo y maximo	
        lbl_garantiaHoras_busDesde.Text = Resources.res_controles.desde
        lbl_garantiaHoras_busA.Text = Resources.res_controles.a
        lbl_garantiaHoras_busDesde.Visible = True
        lbl_garantiaHoras_busA.Visible = True
        txt_garantiaHoras_bus.Visible = True

        'minimo y maximo
        lbl_precioVenta_busDesde.Text = Resources.res_controles.desde
        lbl_precioVenta_busA.Text = Resources.res_controles.a
        lbl_precioVenta_busDesde.Visible = True
        lbl_precioVenta_busA.Visible = True
        txt_precioVenta_bus.Visible = True

        'minimo y maximo	
        lbl_tiempoConsecucion_busDesde.Text = Resources.res_controles.desde
        lbl_tiempoConsecucion_busA.Text = Resources.res_controles.a
        lbl_tiempoConsecucion_busDesde.Visible = True
        lbl_tiempoConsecucion_busA.Visible = True
        txt_tiempoConsecucion_bus.Visible = True

    End Sub

    ''' <summary>
    ''' Hides the same four range sets, so their values no longer appear outside Buscar;
    ''' f_str_obtenerFiltro still reads them.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()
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

    ''' <summary>
    ''' The brand lookup becomes required and joins validation group "form", which presumably the
    ''' save button validates.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_marca.a_str_grupoValidacion = "form"
        bus_marca.a_bln_obligatorio = True
    End Sub


    ''' <summary>
    ''' Only the required flag is removed; the validation group set by s_controlesEdicion remains.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_marca.a_bln_obligatorio = False
    End Sub

End Class
End Namespace
