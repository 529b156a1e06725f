' Edits and searches tariff records of the cat_tarifa table in a web user control, changing its
' fields by the form state inherited from formularioASCX. A record reaches the screen through
' s_enlazar, which loads it through capadatos.samm_datos.cat_tarifa, fills the fields and sets the
' state to INSERCION or CONSULTA. s_cambiarEstadoControles then restyles every field for that
' state. The save button either writes the fields back through s_guardarFormulario and asks the
' host to refresh its grid, or, in BUSQUEDA, builds a SQL condition with f_str_obtenerFiltro and
' hands it to the grid. A help checkbox adds or removes client-side help bubbles, and the strategy
' list switches which of the cargo and atributo pickers is required.
Namespace samm_componentes
Partial Class controles_seg_cat_tarifa
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Whether the record loaded by s_enlazar may be edited, as answered by
    ''' samm_logica.Aplicacion.f_bol_registroEditable. It is set and read only inside s_enlazar,
    ''' where it decides between binding picker ids and showing auxiliary texts, and between
    ''' INSERCION and CONSULTA.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Texts, filters and picker settings are applied on the first request only, so later
        ' postbacks keep whatever the user or other handlers have changed.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Gestiona el evento clic del botón guardar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In INSERCION or DUPLICAR the click saves. In BUSQUEDA it searches. Any other state, such
        ' as CONSULTA, falls through with no action.
        If (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.INSERCION Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR) Then
            ' If saving fails, s_guardarFormulario throws, so the grid event and the bar refresh
            ' below are skipped.
            s_guardarFormulario()
            ' The "guardarRegistro" command with an empty argument tells the host to reload its
            ' grid after a save. The host decides what that means.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))

            '------ NO ELIMINAR--------
            'actualizo el contenido del upp_barra
            DirectCast(Me.Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
            '--------------------------
        ElseIf (a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSQUEDA) Then
            ' The filter string travels as the command argument of "ActualizaGrilla", so the host
            ' receives the whole where condition built from the current field values.
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Gestiona el evento click en el control checkbox de ayuda al relleno del formulario
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Checking the box adds the client-side help handlers to every editable field, and
        ' unchecking removes the click and focus ones again.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Carga los valores iniciales para los dropdownlist de búsqueda y validadores del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        '----------- definición de textos -----------------------------------
        lbl_tarifa.Text = Resources.res_metadata.cat_tarifa_tarifa
        ' Each label takes its caption from the res_metadata resource, so the wording follows the
        ' current UI culture.
        lbl_tarifa_codigo.Text = Resources.res_metadata.cat_tarifa_tarifa_codigo
        lbl_id_marca.Text = Resources.res_metadata.cat_tarifa_id_marca
        lbl_id_cargo.Text = Resources.res_metadata.cat_tarifa_id_cargo
        lbl_id_tipoServicio.Text = Resources.res_metadata.cat_tarifa_id_tiposervicio
        lbl_id_familia.Text = Resources.res_metadata.cat_tarifa_id_familia
        lbl_id_atributo.Text = Resources.res_metadata.cat_tarifa_id_atributo
        lbl_id_zona.Text = Resources.res_metadata.cat_tarifa_id_zona
        lbl_id_catalogo_equipo.Text = Resources.res_metadata.cat_tarifa_id_catalogo_equipo
        lbl_incluyeRepuestos.Text = Resources.res_metadata.cat_tarifa_incluyerepuestos
        lbl_externo.Text = Resources.res_metadata.cat_tarifa_externo
        lbl_taller.Text = Resources.res_metadata.cat_tarifa_taller
        lbl_precio.Text = Resources.res_metadata.cat_tarifa_precio
        '-- filtro de entrada númerica para el campo txt_precio --
        ftb_precio.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' With a comma separator the box also gets the pulsaNumero key handler.
        ' establecerToolTipAyuda later writes onkeypress on the same box and keeps this handler
        ' in it.
        If ftb_precio.ValidChars = "," Then
            txt_precio.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_valorPorUnidad.Text = Resources.res_metadata.cat_tarifa_valorporunidad
        lbl_minimo.Text = Resources.res_metadata.cat_tarifa_minimo
        '-- filtro de entrada númerica para el campo txt_minimo --
        ftb_minimo.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' Same rule as for the price box: the separator comes from the culture, and "," also adds
        ' the pulsaNumero handler to txt_minimo.
        If ftb_minimo.ValidChars = "," Then
            txt_minimo.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_estrategia.Text = Resources.res_metadata.cat_tarifa_estrategia
        lbl_prioridad.Text = Resources.res_metadata.cat_tarifa_prioridad
        '------------------------------------
        '---------------metadatos busqueda entidades relacionadas ---------------------
        bus_cargo.a_bol_deshabilitar = False
        bus_cargo.a_bln_obligatorio = False
        bus_cargo.a_str_grupoValidacion = ""
        bus_atributo.a_bol_deshabilitar = False
        bus_atributo.a_bln_obligatorio = False
        bus_atributo.a_str_grupoValidacion = ""
        '------------------------------------------------------------------------------
        'validacion del formulario
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub


    ''' <summary>
    ''' Cambia el estado de los controles del formulario dependiendo del estado actual de este
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first. The branches below then restyle every field, and any state
        ' not handled here keeps only what the base did.
        MyBase.s_cambiarEstadoControles()
        '------------------------------------------------------------
        '--------- Estado CONSULTA ----------------------
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CONSULTA Then
            ' In CONSULTA the range boxes are hidden and every field gets its "_blo" style. The
            ' suffix pattern is "_blo" for read-only, "_bus" for search and no suffix for editing.
            s_ocultarControlesBusqueda()
            txt_tarifa.CssClass = "txt_formulario_blo"
            txt_tarifa_codigo.CssClass = "txt_formulario_blo"
            bus_marca.CssClass = "_blo"
            bus_cargo.CssClass = "_blo"
            bus_tipoServicio.CssClass = "_blo"
            bus_familia.CssClass = "_blo"
            bus_atributo.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            bus_catalogo_equipo.CssClass = "_blo"
            rbl_incluyeRepuestos.CssClass = "rbl_blo"
            rbl_externo.CssClass = "rbl_blo"
            rbl_taller.CssClass = "rbl_blo"
            txt_precio.CssClass = "txt_precio_blo"
            rbl_valorPorUnidad.CssClass = "rbl_blo"
            txt_minimo.CssClass = "txt_numero_blo"
            drp_estrategia.CssClass = "drp_blo"
            txt_prioridad.CssClass = "txt_entero_blo"
        End If
        '------------------------------------------------------------
        '--------- Estado BUSQUEDA ----------------------
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.BUSQUEDA Then
            ' Entering BUSQUEDA first clears all fields, so a search never starts from the values
            ' of a loaded record. It then shows the upper-bound boxes used for range criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_tarifa.CssClass = "txt_formulario_bus"
            txt_tarifa_codigo.CssClass = "txt_formulario_bus"
            bus_marca.CssClass = "_bus"
            bus_cargo.CssClass = "_bus"
            bus_tipoServicio.CssClass = "_bus"
            bus_familia.CssClass = "_bus"
            bus_atributo.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            bus_catalogo_equipo.CssClass = "_bus"
            rbl_incluyeRepuestos.CssClass = "rbl_bus"
            rbl_externo.CssClass = "rbl_bus"
            rbl_taller.CssClass = "rbl_bus"
            txt_precio.CssClass = "txt_precio_bus"
            rbl_valorPorUnidad.CssClass = "rbl_bus"
            txt_minimo.CssClass = "txt_numero_bus"
            drp_estrategia.CssClass = "drp_bus"
            txt_prioridad.CssClass = "txt_entero_bus"
        End If
        '------------------------------------------------------------
        '--------- Estado INSERCION Y DUPLICAR ----------------------
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.INSERCION _
        Or a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR Then
            ' Editing states hide the range boxes and restore the plain styles. Picker controls
            ' get an empty CssClass rather than a suffix.
            s_ocultarControlesBusqueda()
            txt_tarifa.CssClass = "txt_formulario"
            txt_tarifa_codigo.CssClass = "txt_formulario"
            bus_marca.CssClass = ""
            bus_cargo.CssClass = ""
            bus_tipoServicio.CssClass = ""
            bus_familia.CssClass = ""
            bus_atributo.CssClass = ""
            bus_zona.CssClass = ""
            bus_catalogo_equipo.CssClass = ""
            rbl_incluyeRepuestos.CssClass = "rbl"
            rbl_externo.CssClass = "rbl"
            rbl_taller.CssClass = "rbl"
            txt_precio.CssClass = "txt_precio"
            rbl_valorPorUnidad.CssClass = "rbl"
            txt_minimo.CssClass = "txt_numero"
            drp_estrategia.CssClass = "drp"
            txt_prioridad.CssClass = "txt_entero"
        End If

    End Sub

    ''' <summary>
    ''' Limpia el contenido de todos los controles del formulario y elimina la selección de los controles
    ''' dropdownlist
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_limpiarControles()
        txt_tarifa.Text = ""
        txt_tarifa_codigo.Text = ""
        bus_marca.s_limpiar()
        bus_cargo.s_limpiar()
        bus_tipoServicio.s_limpiar()
        bus_familia.s_limpiar()
        bus_atributo.s_limpiar()
        bus_zona.s_limpiar()
        bus_catalogo_equipo.s_limpiar()
        ' Setting SelectedValue to Nothing clears the radio selection. s_guardarFormulario then
        ' leaves the matching field unchanged, and f_str_obtenerFiltro adds no condition for it.
        rbl_incluyeRepuestos.SelectedValue = Nothing
        rbl_externo.SelectedValue = Nothing
        rbl_taller.SelectedValue = Nothing
        txt_precio.Text = ""
        rbl_valorPorUnidad.SelectedValue = Nothing
        txt_minimo.Text = ""
        ' "0" is the item that means no strategy. f_str_obtenerFiltro skips the estrategia
        ' condition when it sees this value.
        drp_estrategia.SelectedValue = "0"
        txt_prioridad.Text = ""
    End Sub

    ''' <summary>
    ''' Establece el foco de entrada de datos en el formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the tariff name box by its client id, after the base class has done its
        ' own focus handling.
        SetFocus(Me.txt_tarifa.ClientID)
    End Sub

    ''' <summary>
    ''' Carga un registro en el formulario
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro a cargar</param>
    ''' <remarks></remarks>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of zero or less leaves the form untouched, including its state.
        If p_int_idRegistro > 0 Then
            ' The record is read for the current user. Its uid is then used to ask whether the
            ' record may be edited.
            Dim ldtb_tarifa As New capadatos.samm_datos.cat_tarifa(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            '----------------------------------------------—
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = ldtb_tarifa.f_str_getUid
            '----------------------------------------------—

            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_tarifa")

            ' Auxiliary texts are loaded only for read-only records, because only the else
            ' branches below show the *_aux fields. Editable records bind the picker ids instead.
            If Not m_bol_registroEditable Then
                ldtb_tarifa.f_str_enlazarAuxiliares()
            End If

            txt_tarifa.Text = ldtb_tarifa.a_str_tarifa
            txt_tarifa_codigo.Text = ldtb_tarifa.a_str_tarifa_codigo
            If (m_bol_registroEditable) Then
                ' For an editable record the picker gets the stored id and an empty text, so the
                ' picker shows its own option. A read-only record only shows the auxiliary text.
                bus_marca.ValorSeleccionado = ldtb_tarifa.a_int_id_marca
                bus_marca.a_str_texto = ""
            Else
                bus_marca.a_str_texto = ldtb_tarifa.a_str_marca_aux
            End If
            If (m_bol_registroEditable) Then
                bus_cargo.ValorSeleccionado = ldtb_tarifa.a_int_id_cargo
                bus_cargo.a_str_texto = ""
            Else
                bus_cargo.a_str_texto = ldtb_tarifa.a_str_cargo_aux
            End If
            If (m_bol_registroEditable) Then
                bus_tipoServicio.ValorSeleccionado = ldtb_tarifa.a_int_id_tipoServicio
                bus_tipoServicio.a_str_texto = ""
            Else
                bus_tipoServicio.a_str_texto = ldtb_tarifa.a_str_tipoServicio_aux
            End If
            If (m_bol_registroEditable) Then
                bus_familia.ValorSeleccionado = ldtb_tarifa.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = ldtb_tarifa.a_str_familia_aux
            End If
            If (m_bol_registroEditable) Then
                bus_atributo.ValorSeleccionado = ldtb_tarifa.a_int_id_atributo
                bus_atributo.a_str_texto = ""
            Else
                bus_atributo.a_str_texto = ldtb_tarifa.a_str_atributo_aux
            End If
            If (m_bol_registroEditable) Then
                bus_zona.ValorSeleccionado = ldtb_tarifa.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = ldtb_tarifa.a_str_zona_aux
            End If
            If (m_bol_registroEditable) Then
                bus_catalogo_equipo.ValorSeleccionado = ldtb_tarifa.a_int_id_catalogo_equipo
                bus_catalogo_equipo.a_str_texto = ""
            Else
                bus_catalogo_equipo.a_str_texto = ldtb_tarifa.a_str_catalogo_equipo_aux
            End If
            ' Booleans are written as "1" or "0". s_guardarFormulario reads them back with CBool,
            ' where "1" gives True and "0" gives False.
            If ldtb_tarifa.a_bol_incluyeRepuestos Then
                rbl_incluyeRepuestos.SelectedValue = "1"
            Else
                rbl_incluyeRepuestos.SelectedValue = "0"
            End If
            If ldtb_tarifa.a_bol_externo Then
                rbl_externo.SelectedValue = "1"
            Else
                rbl_externo.SelectedValue = "0"
            End If
            If ldtb_tarifa.a_bol_taller Then
                rbl_taller.SelectedValue = "1"
            Else
                rbl_taller.SelectedValue = "0"
            End If
            ' The price is shown in the current culture's currency format, and the minimum in
            ' fixed-point. For example, 3.5 shows as 3.50 where the culture uses two decimal
            ' digits.
            txt_precio.Text = String.Format("{0:C}", ldtb_tarifa.a_dbl_precio)
            If ldtb_tarifa.a_bol_valorPorUnidad Then
                rbl_valorPorUnidad.SelectedValue = "1"
            Else
                rbl_valorPorUnidad.SelectedValue = "0"
            End If
            txt_minimo.Text = String.Format("{0:F}", ldtb_tarifa.a_dbl_minimo)
            ' The stored strategy number is selected by its text value, so it must match an item
            ' value of drp_estrategia.
            drp_estrategia.SelectedValue = CStr(ldtb_tarifa.a_int_estrategia)
            txt_prioridad.Text = CStr(ldtb_tarifa.a_int_prioridad)
            '----------------------estado formulario-------------------------
            If m_bol_registroEditable Then
                ' The record id was just set from a positive argument, so the edit permission
                ' decides between INSERCION and CONSULTA. Records that are not editable always end
                ' in CONSULTA.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.INSERCION
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.INSERCION
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CONSULTA
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.CONSULTA
            End If
            '-----------------------------------------------------------------
        End If
    End Sub

    ''' <summary>
    ''' Guarda el registro representado por el formulario en base de datos
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_guardarFormulario()
        ' The data object is built for the selected id, 0 when inserting. Its fields keep their
        ' constructed values wherever the form has nothing to give.
        Dim ldtb_tarifa As New capadatos.samm_datos.cat_tarifa(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim lstr_excepcion As String = ""
        '----------------------------------------------—
        ldtb_tarifa.a_str_tarifa = txt_tarifa.Text
        ldtb_tarifa.a_str_tarifa_codigo = txt_tarifa_codigo.Text
        ' -1 is the picker value for no selection. In that case the foreign key is not overwritten
        ' and keeps the value the data object already had.
        If bus_marca.ValorSeleccionado <> -1 Then
            ldtb_tarifa.a_int_id_marca = bus_marca.ValorSeleccionado
        End If
        If bus_cargo.ValorSeleccionado <> -1 Then
            ldtb_tarifa.a_int_id_cargo = bus_cargo.ValorSeleccionado
        End If
        If bus_tipoServicio.ValorSeleccionado <> -1 Then
            ldtb_tarifa.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
        End If
        If bus_familia.ValorSeleccionado <> -1 Then
            ldtb_tarifa.a_int_id_familia = bus_familia.ValorSeleccionado
        End If
        If bus_atributo.ValorSeleccionado <> -1 Then
            ldtb_tarifa.a_int_id_atributo = bus_atributo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            ldtb_tarifa.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            ldtb_tarifa.a_int_id_catalogo_equipo = bus_catalogo_equipo.ValorSeleccionado
        End If
        ' An empty radio selection compares equal to Nothing as a string, so no choice leaves the
        ' flag unchanged. "1" or "0" is converted with CBool.
        If rbl_incluyeRepuestos.SelectedValue <> Nothing Then
            ldtb_tarifa.a_bol_incluyeRepuestos = CBool(rbl_incluyeRepuestos.SelectedValue)
        End If
        If rbl_externo.SelectedValue <> Nothing Then
            ldtb_tarifa.a_bol_externo = CBool(rbl_externo.SelectedValue)
        End If
        If rbl_taller.SelectedValue <> Nothing Then
            ldtb_tarifa.a_bol_taller = CBool(rbl_taller.SelectedValue)
        End If
        ' Empty numeric boxes save as 0. Non-empty text is converted by CDbl using the current
        ' culture, so "12,5" reads as 12.5 where comma is the decimal separator.
        If txt_precio.Text <> "" Then
            ldtb_tarifa.a_dbl_precio = CDbl(txt_precio.Text)
        Else
            ldtb_tarifa.a_dbl_precio = 0
        End If
        If rbl_valorPorUnidad.SelectedValue <> Nothing Then
            ldtb_tarifa.a_bol_valorPorUnidad = CBool(rbl_valorPorUnidad.SelectedValue)
        End If
        If txt_minimo.Text <> "" Then
            ldtb_tarifa.a_dbl_minimo = CDbl(txt_minimo.Text)
        Else
            ldtb_tarifa.a_dbl_minimo = 0
        End If
        ' The selected value goes through CDbl before CInt, so an item value such as "2" becomes
        ' the integer 2. The "0" item saves a strategy of 0.
        ldtb_tarifa.a_int_estrategia = CInt(CDbl(drp_estrategia.SelectedValue))
        If txt_prioridad.Text <> "" Then
            ldtb_tarifa.a_int_prioridad = CInt(txt_prioridad.Text)
        Else
            ldtb_tarifa.a_int_prioridad = 0
        End If
        '---------------------------------------------—
        'inserción
        If a_int_idRegistroSeleccionado = 0 Then
            lstr_excepcion = ldtb_tarifa.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)

            ' Copies the intermediate-table rows of the record being duplicated
            ' (a_int_idRegistroDuplicar) onto the new id read from ldtb_tarifa.a_int_id. It runs
            ' only after a successful insert, and its returned text is handled like an insert error.
            If lstr_excepcion = "" AndAlso Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR Then
                lstr_excepcion = samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_tarifa",
                                                                           Me.a_int_idRegistroDuplicar,
                                                                           ldtb_tarifa.a_int_id,
                                                                           samm_web.web.f_int_usuarioActual,
                                                                           samm_web.web.f_str_empresaActual("cat_tarifa"),
                                                                           samm_web.web.f_str_licencia(True))
            End If
        Else
            'actualización
            lstr_excepcion = ldtb_tarifa.f_strActualizar(Nothing)
        End If
        '----------------------------------------------—
        If lstr_excepcion <> "" Then
            ' Any text returned by the insert, duplication or update is treated as failure. It is
            ' appended to the generic save-error message and thrown to the caller.
            Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_excepcion)
        Else
            'poner en marcha la acción
            If a_int_idRegistroSeleccionado <> ldtb_tarifa.a_int_id Then
                a_int_idRegistroSeleccionado = ldtb_tarifa.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Crea la cadena de filtro de búsqueda a partir de los datos de entrada suministrados en el formulario
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every criterion be appended as " and ...", even when it is the first. With
        ' only the name "x" and a price range of 10 to 20, the result is "1=1 and [tarifa] like
        ' '%x%' and [precio] >= 10 and [precio] <= 20".
        Dim lstr_filtro As String = "1=1"
        '----------------------------------------------—
        If txt_tarifa.Text <> "" Then
            ' Single quotes are doubled so they stay inside the SQL literal. For example, ab'c
            ' becomes like '%ab''c%'.
            lstr_filtro &= " and [tarifa] like '%" & Replace(txt_tarifa.Text, "'", "''") & "%'"
        End If
        If txt_tarifa_codigo.Text <> "" Then
            lstr_filtro &= " and [tarifa_codigo] like '%" & Replace(txt_tarifa_codigo.Text, "'", "''") & "%'"
        End If
        ' Picker criteria are exact id matches and are skipped when the picker holds -1.
        If bus_marca.ValorSeleccionado <> -1 Then
            lstr_filtro &= " and [id_marca] =" & bus_marca.ValorSeleccionado
        End If
        If bus_cargo.ValorSeleccionado <> -1 Then
            lstr_filtro &= " and [id_cargo] =" & bus_cargo.ValorSeleccionado
        End If
        If bus_tipoServicio.ValorSeleccionado <> -1 Then
            lstr_filtro &= " and [id_tipoServicio] =" & bus_tipoServicio.ValorSeleccionado
        End If
        If bus_familia.ValorSeleccionado <> -1 Then
            lstr_filtro &= " and [id_familia] =" & bus_familia.ValorSeleccionado
        End If
        If bus_atributo.ValorSeleccionado <> -1 Then
            lstr_filtro &= " and [id_atributo] =" & bus_atributo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            lstr_filtro &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If bus_catalogo_equipo.ValorSeleccionado <> -1 Then
            lstr_filtro &= " and [id_catalogo_equipo] =" & bus_catalogo_equipo.ValorSeleccionado
        End If
        ' Radio values "1" or "0" are appended as they are. An empty selection adds no condition.
        If rbl_incluyeRepuestos.SelectedValue <> "" Then
            lstr_filtro &= " and [incluyeRepuestos] = " & rbl_incluyeRepuestos.SelectedValue
        End If
        If rbl_externo.SelectedValue <> "" Then
            lstr_filtro &= " and [externo] = " & rbl_externo.SelectedValue
        End If
        If rbl_taller.SelectedValue <> "" Then
            lstr_filtro &= " and [taller] = " & rbl_taller.SelectedValue
        End If
        ' The main box gives the lower bound and the matching *_bus box the upper bound. Text that
        ' is not numeric is ignored. Numbers are parsed in the current culture and written with
        ' InvariantCulture, so "12,5" becomes 12.5 in the condition.
        If txt_precio.Text <> "" AndAlso IsNumeric(txt_precio.Text) Then
            lstr_filtro &= " and [precio] >= " & CDbl(txt_precio.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_precio_bus.Text <> "" AndAlso IsNumeric(txt_precio_bus.Text) Then
            lstr_filtro &= " and [precio] <= " & CDbl(txt_precio_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If rbl_valorPorUnidad.SelectedValue <> "" Then
            lstr_filtro &= " and [valorPorUnidad] = " & rbl_valorPorUnidad.SelectedValue
        End If
        If txt_minimo.Text <> "" AndAlso IsNumeric(txt_minimo.Text) Then
            lstr_filtro &= " and [minimo] >= " & CDbl(txt_minimo.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_minimo_bus.Text <> "" AndAlso IsNumeric(txt_minimo_bus.Text) Then
            lstr_filtro &= " and [minimo] <= " & CDbl(txt_minimo_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        ' "0" is the no-strategy item, as set by s_limpiarControles. Any other item value is
        ' appended as a number.
        If drp_estrategia.SelectedValue <> "0" Then
            lstr_filtro &= " and [estrategia] = " & CDbl(drp_estrategia.SelectedValue)
        End If
        ' Priority bounds are appended as typed once IsNumeric accepts them. Unlike price and
        ' minimum, they are not reformatted.
        If txt_prioridad.Text <> "" AndAlso IsNumeric(txt_prioridad.Text) Then
            lstr_filtro &= " and [prioridad] >= " & txt_prioridad.Text
        End If
        If txt_prioridad_bus.Text <> "" AndAlso IsNumeric(txt_prioridad_bus.Text) Then
            lstr_filtro &= " and [prioridad] <= " & txt_prioridad_bus.Text
        End If
        '----------------------------------------------—

        Return lstr_filtro
    End Function

    ''' <summary>
    ''' Establece, para cada uno de los campos editables del formulario, el atributo onclick que se asocia con la
    ''' ayuda al relleno de campos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()


        ' Each text box shows its help bubble on click or focus, using text from the
        ' res_campoAyuda resource. The bubble table 'tbl_bocadillo' is hidden again on blur or on
        ' the first keypress.
        txt_tarifa.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_tarifa & "')"
        txt_tarifa.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_tarifa & "')"
        txt_tarifa.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tarifa.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_tarifa_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_tarifa_codigo & "')"
        txt_tarifa_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_tarifa_codigo & "')"
        txt_tarifa_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tarifa_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The picker controls take the help text through textoBocadillo and handle the bubble
        ' themselves.
        bus_marca.textoBocadillo = Resources.res_campoAyuda.cat_tarifa_id_marca
        bus_cargo.textoBocadillo = Resources.res_campoAyuda.cat_tarifa_id_cargo
        bus_tipoServicio.textoBocadillo = Resources.res_campoAyuda.cat_tarifa_id_tiposervicio
        bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_tarifa_id_familia
        bus_atributo.textoBocadillo = Resources.res_campoAyuda.cat_tarifa_id_atributo
        bus_zona.textoBocadillo = Resources.res_campoAyuda.cat_tarifa_id_zona
        bus_catalogo_equipo.textoBocadillo = Resources.res_campoAyuda.cat_tarifa_id_catalogo_equipo
        rbl_incluyeRepuestos.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_incluyerepuestos & "')"
        rbl_incluyeRepuestos.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_incluyerepuestos & "')"
        ' While the pointer is over a radio list, document.onmousedown is cleared so clicking an
        ' option does not hide the bubble. Leaving the list restores ocultar_bocadillo.
        rbl_incluyeRepuestos.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_incluyeRepuestos.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_externo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_externo & "')"
        rbl_externo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_externo & "')"
        rbl_externo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_externo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_taller.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_taller & "')"
        rbl_taller.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_taller & "')"
        rbl_taller.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_taller.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_precio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_precio & "')"
        txt_precio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_precio & "')"
        txt_precio.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This replaces the onkeypress set in s_inicializarControles. The pulsaNumero call is
        ' repeated here when the separator is ",", so that behaviour survives turning help on.
        txt_precio.Attributes("onkeypress") = If(ftb_precio.ValidChars = ",", "javascript: ocultar('tbl_bocadillo'); pulsaNumero(event,this.id);", "javascript: ocultar('tbl_bocadillo');")
        rbl_valorPorUnidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_valorporunidad & "')"
        rbl_valorPorUnidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_valorporunidad & "')"
        rbl_valorPorUnidad.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_valorPorUnidad.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_minimo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_minimo & "')"
        txt_minimo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_minimo & "')"
        txt_minimo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_minimo.Attributes("onkeypress") = If(ftb_minimo.ValidChars = ",", "javascript: ocultar('tbl_bocadillo'); pulsaNumero(event,this.id);", "javascript: ocultar('tbl_bocadillo');")
        drp_estrategia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_estrategia & "')"
        drp_estrategia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_estrategia & "')"
        drp_estrategia.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        drp_estrategia.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_prioridad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_prioridad & "')"
        txt_prioridad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_tarifa_prioridad & "')"
        txt_prioridad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_prioridad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Elimina, para cada uno de los campos editables del formulario, el atributo onclick que se asocia con la
    ''' ayuda al relleno de campos
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub quitarToolTipAyuda()
        ' Only the onclick and onfocus handlers are emptied. The onblur, onkeypress and mouse
        ' handlers set by establecerToolTipAyuda stay, so the bubble can still be hidden and
        ' pulsaNumero keeps running on the numeric boxes.
        txt_tarifa.Attributes("onclick") = ""
        txt_tarifa.Attributes("onfocus") = ""
        txt_tarifa_codigo.Attributes("onclick") = ""
        txt_tarifa_codigo.Attributes("onfocus") = ""
        ' An empty textoBocadillo turns off the help bubble in each picker.
        bus_marca.textoBocadillo = ""
        bus_cargo.textoBocadillo = ""
        bus_tipoServicio.textoBocadillo = ""
        bus_familia.textoBocadillo = ""
        bus_atributo.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        bus_catalogo_equipo.textoBocadillo = ""
        rbl_incluyeRepuestos.Attributes("onclick") = ""
        rbl_incluyeRepuestos.Attributes("onfocus") = ""
        rbl_externo.Attributes("onclick") = ""
        rbl_externo.Attributes("onfocus") = ""
        rbl_taller.Attributes("onclick") = ""
        rbl_taller.Attributes("onfocus") = ""
        txt_precio.Attributes("onclick") = ""
        txt_precio.Attributes("onfocus") = ""
        rbl_valorPorUnidad.Attributes("onclick") = ""
        rbl_valorPorUnidad.Attributes("onfocus") = ""
        txt_minimo.Attributes("onclick") = ""
        txt_minimo.Attributes("onfocus") = ""
        drp_estrategia.Attributes("onclick") = ""
        drp_estrategia.Attributes("onfocus") = ""
        txt_prioridad.Attributes("onclick") = ""
        txt_prioridad.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Hace visibles los controles de búsqueda para aquellos campos del formulario con rangos de valores posibles
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()
        ' Range search applies to price, minimum and priority. The captions "desde" and "a" frame
        ' the main box as the lower bound and the *_bus box as the upper bound read by
        ' f_str_obtenerFiltro.
        lbl_precio_busDesde.Text = Resources.res_controles.desde
        lbl_precio_busA.Text = Resources.res_controles.a
        lbl_precio_busDesde.Visible = True
        lbl_precio_busA.Visible = True
        txt_precio_bus.Visible = True
        lbl_minimo_busDesde.Text = Resources.res_controles.desde
        lbl_minimo_busA.Text = Resources.res_controles.a
        lbl_minimo_busDesde.Visible = True
        lbl_minimo_busA.Visible = True
        txt_minimo_bus.Visible = True
        lbl_prioridad_busDesde.Text = Resources.res_controles.desde
        lbl_prioridad_busA.Text = Resources.res_controles.a
        lbl_prioridad_busDesde.Visible = True
        lbl_prioridad_busA.Visible = True
        txt_prioridad_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Oculta los controles de búsqueda para aquellos campos del formulario con rangos de valores posibles
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()
        ' Called from every state except BUSQUEDA, so the upper-bound boxes appear only while
        ' searching. Their text is not cleared here.
        lbl_precio_busDesde.Visible = False
        lbl_precio_busA.Visible = False
        txt_precio_bus.Visible = False
        lbl_minimo_busDesde.Visible = False
        lbl_minimo_busA.Visible = False
        txt_minimo_bus.Visible = False
        lbl_prioridad_busDesde.Visible = False
        lbl_prioridad_busA.Visible = False
        txt_prioridad_bus.Visible = False
    End Sub

    ''' <summary>
    ''' Strategy changes reconfigure the pickers only while editing. In BUSQUEDA or CONSULTA,
    ''' choosing a strategy changes no picker.
    ''' </summary>
    Protected Sub drp_estrategia_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_estrategia.SelectedIndexChanged
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.INSERCION Or
           a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.DUPLICAR Then

            ' Strategy 2 makes atributo required in the "form" validation group, rebinds it and
            ' keeps it enabled, and disables cargo. Strategy 1 does the mirror for cargo and
            ' disables atributo. Any other value, including "0", leaves both pickers as they are.
            If CDbl(drp_estrategia.SelectedValue) = 2 Then

                'deshabilita el campo cargo
                bus_atributo.a_bln_obligatorio = True
                bus_atributo.a_str_grupoValidacion = "form"
                bus_atributo.s_enlazar()
                bus_atributo.a_bol_deshabilitar = False

                bus_cargo.a_bol_deshabilitar = True

            ElseIf CDbl(drp_estrategia.SelectedValue) = 1 Then

                'deshabilita el campo atributo
                bus_cargo.a_bln_obligatorio = True
                bus_cargo.a_str_grupoValidacion = "form"
                ' The picker is rebound after its required flag and validation group are set, then
                ' atributo is disabled and cargo enabled, the reverse of the strategy 2 branch.
                bus_cargo.s_enlazar()
                bus_atributo.a_bol_deshabilitar = True
                bus_cargo.a_bol_deshabilitar = False

            End If

        End If
    End Sub
End Class
End Namespace
