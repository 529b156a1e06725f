' Code-behind for a user control that shows, edits and searches user records, and changes its
' controls to match the state held in a_enu_estadoFormulario. On the first request, Page_Load
' fills labels and options with s_inicializarControles, then calls s_enlazar if an "id" value is
' in the query string; s_enlazar loads the record and chooses Nuevo or Consultar as the state. The
' s_cambiarEstadoControles override sets styles, read-only flags, required lookups and
' search-range boxes for the Consultar, Buscar and Nuevo states. The image button either saves
' through s_guardarFormulario and raises OnActualizaGrilla with "guardarRegistro", or, in Buscar,
' raises it with "ActualizaGrilla" and the WHERE text built by f_str_obtenerFiltro. These methods
' share a_int_idRegistroSeleccionado, the state property and m_bol_registroEditable.
Imports System.Web.UI.WebControls
Imports System.Globalization
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
''' <summary>
''' Form control for seg_usuario rows, built on samm_web.formularioASCX, which supplies the form
''' state, the selected record id, the uid, the permission flags and the OnActualizaGrilla event
''' used below.
''' </summary>
Public Class controles_seg_seg_usuario_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Fields bound by name to controls declared in the markup; a name changed here must also
    ''' change there.
    ''' </summary>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_usuario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_usuario As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_usuario As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_id_perfil As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The four bus_ lookups report ValorSeleccionado = -1 when nothing is chosen; every save and
    ''' filter step treats -1 as "leave unset".
    ''' </summary>
    Protected WithEvents bus_perfil As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_cargo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_cargo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_grupo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_grupo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_zona As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_nombre As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_nombre As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_profesion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_profesion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_email As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_email As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_direccion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_direccion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_telefono As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_telefono As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_costoHora As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The _busDesde/_busA labels and the _bus text boxes form the upper end of a range search, and
    ''' are visible only in the Buscar state.
    ''' </summary>
    Protected WithEvents lbl_costoHora_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_costoHora_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_costoHora As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_costoHora_bus As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Extenders whose ValidChars are set at start-up to the culture's currency decimal separator.
    ''' </summary>
    Protected WithEvents ftb_costoHora As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_costoHora_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_porcentajeComision As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_porcentajeComision_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_porcentajeComision_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_porcentajeComision As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_porcentajeComision_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_porcentajeComision As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents ftb_porcentajeComision_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_accesoActivo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_accesoActivo As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lbl_cambiarClave As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_cambiarClave As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents lbl_aplicaRecargo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_aplicaRecargo As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_aplicaRecargo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_sexo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_sexo As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents rfv_sexo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_habilitado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rbl_habilitado As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    ''' <summary>
    ''' Shows save-time messages (duplicate login, invalid boss); each state change and each clear
    ''' resets it to empty.
    ''' </summary>
    Protected WithEvents lbl_mansajeError As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    '*****************************************************************************************************************
    '*           DECLARACION DE LAS VARIABLES DE LOS OBJETOS DEL NEGOCIO
    '*****************************************************************************************************************


    Dim t_obj_usuario As samcore.IUsuario = samcore.FabricaUsuario.f_obtenerUsuario
    ''' <summary>
    ''' Business objects built from factories: t_obj_usuario counts super administrators before a
    ''' profile change, and t_obj_licencia updates the super-administrator key after a save.
    ''' </summary>
    Dim t_obj_licencia As samcore.ILicencia = samcore.FabricaLicencia.f_obj_obtenerLicencia


    '*****************************************************************************************************************
    '*           DECLARACION DE VARIABLES DE USO GENERAL
    '*****************************************************************************************************************

    Dim m_bol_registroEditable As Boolean

    '*****************************************************************************************************************
    '*                   EVENTOS GENERADOS POR LOS CONTROLES DEL FORMULARIO
    '*****************************************************************************************************************

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request; on postbacks the controls keep their values through view
        ' state, so user edits are not overwritten by a reload.
        If Not IsPostBack Then

            ' Runs before s_enlazar so the perfil lookup is already filtered and bound when the
            ' record's perfil id is selected into it.
            s_inicializarControles()

            'Enlazo el formulario con el objeto para modificar los datos
            If Request.QueryString("id") <> "" Then
                ' CInt throws on a non-numeric id; an id of 0 or below leaves the form empty,
                ' because s_enlazar does nothing for such ids.
                s_enlazar(CInt(Request.QueryString("id")))
            End If

        End If

    End Sub

    ''' <summary>
    ''' The save button has two meanings, chosen by the form state; in any other state (such as
    ''' Consultar) a click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Nuevo covers both creating and editing, since s_enlazar sets Nuevo for editable existing
        ' records too.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then

            ' If this throws on a save error, the grid event below is not raised; if it returns
            ' early with a message (duplicate login, invalid boss), the event is still raised.
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then
            ' Sends the WHERE text as the command argument so the host can filter its grid.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If

    End Sub

    ''' <summary>
    ''' AutoPostBack-style handler: checking adds the client help-bubble handlers to the fields, and
    ''' unchecking clears the click and focus ones.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    '*****************************************************************************************************************
    '*                   PROCEDIMIENTOS
    '*****************************************************************************************************************

    Public Sub s_inicializarControles()

        ' Captions come from the res_metadata resource, so they follow the current UI culture.
        lbl_usuario.Text = Resources.res_metadata.seg_usuario_usuario
        lbl_id_perfil.Text = Resources.res_metadata.seg_usuario_id_perfil
        lbl_id_cargo.Text = Resources.res_metadata.seg_usuario_id_cargo
        lbl_id_grupo.Text = Resources.res_metadata.seg_usuario_id_grupo
        lbl_id_zona.Text = Resources.res_metadata.seg_usuario_id_zona
        lbl_nombre.Text = Resources.res_metadata.seg_usuario_nombre
        lbl_profesion.Text = Resources.res_metadata.seg_usuario_profesion
        lbl_email.Text = Resources.res_metadata.seg_usuario_email
        lbl_direccion.Text = Resources.res_metadata.seg_usuario_direccion
        lbl_telefono.Text = Resources.res_metadata.seg_usuario_telefono


        lbl_costoHora.Text = Resources.res_metadata.seg_usuario_costohora
        ' ValidChars takes the current culture's currency decimal separator, so users can type the
        ' same separator that CDbl expects when the form is saved.
        ftb_costoHora.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        ' The pulsaNumero key-press handler is attached only when the separator is a comma.
        If (ftb_costoHora.ValidChars = ",") Then
            txt_costoHora.Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
        End If

        lbl_porcentajeComision.Text = Resources.res_metadata.seg_usuario_porcentajecomision
        ftb_porcentajeComision.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        If (ftb_porcentajeComision.ValidChars = ",") Then
            txt_porcentajeComision.Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
        End If

        lbl_accesoActivo.Text = Resources.res_metadata.seg_usuario_accesoactivo
        lbl_cambiarClave.Text = Resources.res_metadata.seg_usuario_cambiarclave
        lbl_aplicaRecargo.Text = Resources.res_metadata.seg_usuario_aplicarecargo
        lbl_sexo.Text = Resources.res_metadata.seg_usuario_sexo
        ' This caption, and the habilitado help text later, are read by key through a helper
        ' rather than a typed resource property.
        lbl_habilitado.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_habilitado")

        ' Header shown above the list of failed required validators.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        lbl_mansajeError.Text = ""

        'OPCIONES BOOLEAN
        rbl_habilitado.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        ' Items(0) and Items(1) must exist in the markup; the texts assume the first item is the
        ' affirmative option of each list.
        rbl_habilitado.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_cambiarClave.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_cambiarClave.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_aplicaRecargo.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_aplicaRecargo.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_accesoActivo.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_accesoActivo.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        ' For sexo, the first item gets the "masculino" caption and the second gets "femenino".
        rbl_sexo.Items(0).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "masculino")
        rbl_sexo.Items(1).Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "femenino")


        ' When f_bln_empresaActualEsHoja returns False, the cargo lookup is limited to rows with
        ' esTecnico=0.
        If Not samm_web.web.f_bln_empresaActualEsHoja() Then
            bus_cargo.a_str_filtros = "esTecnico=0"
        End If

        ' Users whose current role is not 1 never see profile id 1 in the lookup; profile 1 is
        ' also the one whose removal is checked against the super-administrator count on save.
        If samm_web.web.f_str_rolActual() <> 1 Then

            bus_perfil.a_str_filtros = "id<>" & 1
        End If
        ' Bound after the filters are set so they take effect; the other lookups are not bound
        ' here.
        bus_perfil.s_enlazar()

    End Sub

    ''' <summary>
    ''' The base implementation runs first, then each state applies its own styles and control
    ''' rules.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        ' Read-only view: range boxes hidden, lookups no longer required, "_blo" classes applied
        ' and the login box disabled.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consultar Then

            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_usuario.CssClass = "txt_formulario_blo"
            txt_usuario.Enabled = False
            bus_perfil.CssClass = "_blo"
            bus_cargo.CssClass = "_blo"
            bus_grupo.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            txt_nombre.CssClass = "txt_formulario_blo"
            txt_profesion.CssClass = "txt_formulario_blo"
            txt_email.CssClass = "txt_formulario_blo"
            txt_direccion.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_costoHora.CssClass = "txt_precio_blo"
            txt_porcentajeComision.CssClass = "txt_numero_blo"
            rbl_accesoActivo.CssClass = "rbl_blo"
            rbl_cambiarClave.CssClass = "rbl_blo"
            rbl_aplicaRecargo.CssClass = "rbl_blo"
            rbl_sexo.CssClass = "rbl_blo"
            rbl_habilitado.CssClass = "rbl_blo"

            lbl_mansajeError.Text = ""

        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Buscar Then

            ' Clearing first means a search starts with no criteria, so f_str_obtenerFiltro
            ' returns only what the user types.
            s_limpiarControles()
            ' Shows the upper-range boxes, so costoHora and porcentajeComision can be searched as
            ' ranges.
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_usuario.CssClass = "txt_formulario_bus"
            ' In search the login box is enabled, so the user can search by part of the login
            ' text.
            txt_usuario.Enabled = True
            bus_perfil.CssClass = "_bus"
            bus_cargo.CssClass = "_bus"
            bus_grupo.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            txt_nombre.CssClass = "txt_formulario_bus"
            txt_profesion.CssClass = "txt_formulario_bus"
            txt_email.CssClass = "txt_formulario_bus"
            txt_direccion.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_costoHora.CssClass = "txt_precio_bus"
            txt_porcentajeComision.CssClass = "txt_numero_bus"
            rbl_accesoActivo.CssClass = "rbl_bus"
            rbl_cambiarClave.CssClass = "rbl_bus"
            rbl_aplicaRecargo.CssClass = "rbl_bus"
            rbl_sexo.CssClass = "rbl_bus"
            rbl_habilitado.CssClass = "rbl_bus"

            lbl_mansajeError.Text = ""

        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo Then

            ' Editing state, shared by new and existing records: range boxes are hidden and cargo,
            ' perfil and zona become required in the "form" validation group.
            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            txt_usuario.CssClass = "txt_formulario"
            ' The login is fixed once a record exists (id greater than 0); only a new record (id
            ' 0) lets it be typed, and on save f_bol_existeLogin checks it for duplicates.
            If a_int_idRegistroSeleccionado > 0 Then
                txt_usuario.Enabled = False
            Else
                txt_usuario.Enabled = True
            End If
            ' An empty CssClass returns the lookups to their default, editable look.
            bus_perfil.CssClass = ""
            bus_cargo.CssClass = ""
            bus_grupo.CssClass = ""
            bus_zona.CssClass = ""
            txt_nombre.CssClass = "txt_formulario"
            txt_profesion.CssClass = "txt_formulario"
            txt_email.CssClass = "txt_formulario"
            txt_direccion.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_costoHora.CssClass = "txt_precio"
            txt_porcentajeComision.CssClass = "txt_numero"
            rbl_accesoActivo.CssClass = "rbl"
            rbl_cambiarClave.CssClass = "rbl"
            rbl_aplicaRecargo.CssClass = "rbl"
            rbl_sexo.CssClass = "rbl"
            rbl_habilitado.CssClass = "rbl"

            lbl_mansajeError.Text = ""

            ' For the Modificar state, a selected profile flagged paraCliente or paraProveedor is
            ' removed, and the lookup is filtered to exclude such profiles before being bound
            ' again.
            If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Modificar Then

                ' Looks up the selected profile in the current company, e.g. ValorSeleccionado 7
                ' gives "id=7 and (paraCliente = 1 or paraProveedor = 1) "; any matching row means
                ' the selection is not allowed.
                If capadatos.samm_datos.seg_perfil.f_dttseg_perfiles("id=" & bus_perfil.ValorSeleccionado & " and (paraCliente = 1 or paraProveedor = 1) ", , "id", samm_web.web.f_str_empresaActual("seg_perfil")).Rows.Count > 0 Then
                    bus_perfil.s_limpiar()
                End If

                ' Appends to any existing temporary filter, e.g. "x" becomes "x and paraCliente =
                ' 0 and paraProveedor = 0"; each pass appends the clause again.
                If bus_perfil.a_str_filtroTemporal <> "" Then
                    bus_perfil.a_str_filtroTemporal += " and paraCliente = 0 and paraProveedor = 0"
                Else
                    bus_perfil.a_str_filtroTemporal = "paraCliente = 0 and paraProveedor = 0"
                End If

                bus_perfil.s_enlazar()
            End If


            ' New records get the same exclusion, so a profile flagged for clients or providers
            ' cannot be chosen for a new user.
            If a_int_idRegistroSeleccionado = 0 Then

                If bus_perfil.a_str_filtroTemporal <> "" Then
                    bus_perfil.a_str_filtroTemporal += " and paraCliente = 0 and paraProveedor = 0"
                Else
                    bus_perfil.a_str_filtroTemporal = "paraCliente = 0 and paraProveedor = 0"
                End If

                bus_perfil.s_enlazar()

            End If


        End If

    End Sub

    ''' <summary>
    ''' Resets every input to empty so that both the search filter and the save logic skip each
    ''' field.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_usuario.Text = ""
        bus_perfil.s_limpiar()
        bus_cargo.s_limpiar()
        bus_grupo.s_limpiar()
        bus_zona.s_limpiar()
        txt_nombre.Text = ""
        txt_profesion.Text = ""
        txt_email.Text = ""
        txt_direccion.Text = ""
        txt_telefono.Text = ""
        txt_costoHora.Text = ""
        txt_porcentajeComision.Text = ""
        ' Setting SelectedValue to Nothing clears the selection; SelectedValue then returns "",
        ' which the save code compares equal to Nothing and skips.
        rbl_accesoActivo.SelectedValue = Nothing
        rbl_cambiarClave.SelectedValue = Nothing
        rbl_aplicaRecargo.SelectedValue = Nothing
        rbl_sexo.SelectedValue = Nothing
        rbl_habilitado.SelectedValue = Nothing

        lbl_mansajeError.Text = ""

    End Sub

    ''' <summary>
    ''' Puts the cursor in the login box after the base focus logic runs.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        SetFocus(txt_usuario.ClientID)
    End Sub

    ''' <summary>
    ''' Loads one record into the controls and chooses the form state from editability and
    ''' permissions; ids of 0 or below leave everything unchanged.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim _obj_usuario As capadatos.samm_datos.seg_usuario

        If p_int_idRegistro > 0 Then

            'Traigo el registro
            _obj_usuario = New capadatos.samm_datos.seg_usuario(p_int_idRegistro, samm_web.web.f_int_usuarioActual)

            ' Stored so a later save updates this record instead of inserting a new one.
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = _obj_usuario.f_str_getUid()

            ' The record's uid decides editability through Aplicacion.f_bol_registroEditable; the
            ' result controls how the lookups are filled and which state is set at the end.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "seg_usuario")

            'Consulto los valores de los campos de tipo Foreign Key
            If Not m_bol_registroEditable Then
                ' Read-only records need the display texts of their foreign keys (the _aux
                ' properties), because the lookups show text instead of a selected id.
                _obj_usuario.f_str_enlazarAuxiliares()
            End If

            txt_usuario.Text = _obj_usuario.a_str_usuario

            ' Editable records put the id into the lookup and clear its text; read-only ones show
            ' only the stored text, so ValorSeleccionado stays as it was.
            If m_bol_registroEditable Then
                bus_perfil.ValorSeleccionado = _obj_usuario.a_int_id_perfil
                bus_perfil.a_str_texto = ""
            Else
                bus_perfil.a_str_texto = _obj_usuario.a_str_perfil_aux
            End If

            If m_bol_registroEditable Then

                bus_cargo.ValorSeleccionado = _obj_usuario.a_int_id_cargo
                bus_cargo.a_str_texto = ""
            Else
                bus_cargo.a_str_texto = _obj_usuario.a_str_cargo_aux
            End If

            If m_bol_registroEditable Then

                bus_grupo.ValorSeleccionado = _obj_usuario.a_int_id_grupo
                bus_grupo.a_str_texto = ""
            Else

                bus_grupo.a_str_texto = _obj_usuario.a_str_grupo_aux
            End If

            If m_bol_registroEditable Then

                bus_zona.ValorSeleccionado = _obj_usuario.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else

                bus_zona.a_str_texto = _obj_usuario.a_str_zona_aux
            End If


            ' Booleans map to the list values "1" and "0"; the list items must carry these values,
            ' or the SelectedValue setter throws ArgumentOutOfRangeException.
            If _obj_usuario.a_bol_habilitado Then
                rbl_habilitado.SelectedValue = "1"
            Else
                rbl_habilitado.SelectedValue = "0"
            End If


            txt_nombre.Text = _obj_usuario.a_str_nombre
            txt_profesion.Text = _obj_usuario.a_str_profesion
            txt_email.Text = _obj_usuario.a_str_email
            txt_direccion.Text = _obj_usuario.a_str_direccion
            txt_telefono.Text = _obj_usuario.a_str_telefono
            ' {0:C} uses the current culture's currency format, and {0:F} gives fixed-point with
            ' the culture's default decimal digits, so 12.5 appears with two decimals and the
            ' local separator.
            txt_costoHora.Text = String.Format("{0:C}", _obj_usuario.a_dbl_costoHora)
            txt_porcentajeComision.Text = String.Format("{0:F}", _obj_usuario.a_dbl_porcentajeComision)

            If _obj_usuario.a_bol_accesoActivo Then
                rbl_accesoActivo.SelectedValue = "1"
            Else
                rbl_accesoActivo.SelectedValue = "0"
            End If

            If _obj_usuario.a_bol_cambiarClave Then
                rbl_cambiarClave.SelectedValue = "1"
            Else
                rbl_cambiarClave.SelectedValue = "0"
            End If

            If _obj_usuario.a_bol_aplicaRecargo Then
                rbl_aplicaRecargo.SelectedValue = "1"
            Else
                rbl_aplicaRecargo.SelectedValue = "0"
            End If

            If _obj_usuario.a_bol_sexo Then
                rbl_sexo.SelectedValue = "1"
            Else
                rbl_sexo.SelectedValue = "0"
            End If


            ' Because the id was set from a positive argument above, the edit permission decides
            ' between Nuevo (editable) and Consultar; records that are not editable are always
            ' Consultar.
            If m_bol_registroEditable Then

                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo

                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Nuevo
                Else
                    a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consultar
                End If
            Else
                a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Consultar
            End If

        End If

    End Sub

    ''' <summary>
    ''' Saves the form: builds the data object for the selected id (0 means insert), copies the
    ''' inputs onto it, checks the boss, inserts or updates, refreshes the boss's contacts and the
    ''' super-administrator key, then closes the popup window through script.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim _obj_usuario As New capadatos.samm_datos.seg_usuario(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim _str_errorGuardar As String = ""
        ' Remembers the boss id loaded before any changes, so a change can be detected after the
        ' update.
        Dim v_int_idUsuarioMemoria As Integer = _obj_usuario.a_int_id_usuario
        _obj_usuario.a_str_usuario = txt_usuario.Text

        lbl_mansajeError.Text = ""

        ' A duplicate login stops the save before anything is written and shows the existeLogin
        ' message.
        If f_bol_existeLogin() Then
            lbl_mansajeError.Text = Resources.res_mensajes.existeLogin
            Exit Sub
        End If

        ' Stays 0 unless a profile is selected; it holds the record's previous profile for the
        ' super-administrator checks.
        Dim _perfilAnterior As Integer = 0

        ' Lookups left at -1 keep the value the object loaded, so an unselected lookup does not
        ' erase a stored id.
        If bus_perfil.ValorSeleccionado <> -1 Then
            _perfilAnterior = _obj_usuario.a_int_id_perfil
            _obj_usuario.a_int_id_perfil = bus_perfil.ValorSeleccionado
        End If

        If bus_cargo.ValorSeleccionado <> -1 Then
            _obj_usuario.a_int_id_cargo = bus_cargo.ValorSeleccionado()
        End If

        If bus_grupo.ValorSeleccionado <> -1 Then
            _obj_usuario.a_int_id_grupo = bus_grupo.ValorSeleccionado()
        End If

        If bus_zona.ValorSeleccionado <> -1 Then
            _obj_usuario.a_int_id_zona = bus_zona.ValorSeleccionado()
        End If

        _obj_usuario.a_str_nombre = txt_nombre.Text
        _obj_usuario.a_str_profesion = txt_profesion.Text
        _obj_usuario.a_str_email = txt_email.Text
        _obj_usuario.a_str_direccion = txt_direccion.Text
        _obj_usuario.a_str_telefono = txt_telefono.Text

        ' CDbl parses with the current culture, matching the separator allowed by the extenders;
        ' an empty box keeps the loaded value.
        If txt_costoHora.Text <> "" Then
            _obj_usuario.a_dbl_costoHora = CDbl(txt_costoHora.Text)
        End If
        If txt_porcentajeComision.Text <> "" Then
            _obj_usuario.a_dbl_porcentajeComision = CDbl(txt_porcentajeComision.Text)
        End If

        ' An unselected list returns "", which equals Nothing in a VB string comparison, so that
        ' field is skipped; CBool("1") is True and CBool("0") is False.
        If rbl_accesoActivo.SelectedValue <> Nothing Then
            _obj_usuario.a_bol_accesoActivo = CBool(rbl_accesoActivo.SelectedValue)
        End If

        If rbl_cambiarClave.SelectedValue <> Nothing Then
            _obj_usuario.a_bol_cambiarClave = CBool(rbl_cambiarClave.SelectedValue)
        End If

        If rbl_aplicaRecargo.SelectedValue <> Nothing Then
            _obj_usuario.a_bol_aplicaRecargo = CBool(rbl_aplicaRecargo.SelectedValue)
        End If

        If rbl_sexo.SelectedValue <> Nothing Then
            _obj_usuario.a_bol_sexo = CBool(rbl_sexo.SelectedValue)
        End If


        If rbl_habilitado.SelectedValue <> Nothing Then
            _obj_usuario.a_bol_habilitado = CBool(rbl_habilitado.SelectedValue)
        End If

        ' Tecnico.f_bol_jefeValido receives the record id and its boss id; when it returns False,
        ' nothing is written and the jefeInvalido message is shown.
        If samm_logica.Tecnico.f_bol_jefeValido(_obj_usuario.a_int_id, _obj_usuario.a_int_id_usuario) Then

            Dim vl_bol_permitirGuardar As Boolean = True

            ' Only a change away from profile 1 is checked: with exactly one super administrator
            ' in the company (e.g. 1 becomes 3 while the count is 1), the flag turns False and the
            ' key update below is skipped; the insert or update itself still runs.
            If _perfilAnterior <> _obj_usuario.a_int_id_perfil AndAlso _perfilAnterior = 1 Then

                If t_obj_usuario.f_int_numerodeSuperAdministradores(samm_web.web.f_str_empresaActual("seg_usuario")) = 1 Then
                    vl_bol_permitirGuardar = False
                End If

            End If

            ' An id of 0 inserts with the licence and company; otherwise the loaded record is
            ' updated.
            If a_int_idRegistroSeleccionado = 0 Then
                _str_errorGuardar = _obj_usuario.f_strInsertar(samm_web.web.f_str_licencia(True),
                                                                samm_web.web.f_str_empresaActual,
                                                                Nothing)
            Else
                _str_errorGuardar = _obj_usuario.f_strActualizar(Nothing)

                ' When the update succeeded and the boss id differs from the remembered one,
                ' Tercero.s_editarContactosDelJefe receives both the old and the new boss.
                If _str_errorGuardar = "" AndAlso _obj_usuario.a_int_id_usuario <> v_int_idUsuarioMemoria Then
                    'Si cambio el jefe actualizo los contactos
                    samm_logica.Tercero.s_editarContactosDelJefe(_obj_usuario.a_int_id, _obj_usuario.a_int_id_usuario, v_int_idUsuarioMemoria, samm_web.web.f_str_empresaActual("seg_usuario"), samm_web.web.f_str_licencia(True), samm_web.web.f_int_usuarioActual())
                End If
            End If

            ' Any error text from the insert or update becomes an exception with the errorGuardar
            ' prefix, which skips the key update, the window script and the grid event in the
            ' click handler.
            If _str_errorGuardar <> "" Then
                Throw New Exception(Resources.res_mensajes.errorGuardar & _str_errorGuardar)
            End If

            ' Passes the new and the previous profile so the licence can update the
            ' super-administrator key; the result goes into _str_errorGuardar.
            If vl_bol_permitirGuardar Then
                Dim ls_seguridad As New samm_logica.Seguridad
                _str_errorGuardar = t_obj_licencia.f_str_actualizarKeySuperAdministrador(_obj_usuario.a_int_id,
                                                                                       _obj_usuario.a_int_id_perfil,
                                                                                       _perfilAnterior, False, samm_web.web.f_str_licencia(True))
            End If

            ' After an insert, a_int_id holds the new id, so later clicks update this record
            ' instead of inserting again.
            a_int_idRegistroSeleccionado = _obj_usuario.a_int_id
            ' The nx value is put into a JavaScript function name, so it is used only when it
            ' looks like an identifier; e.g. nx "perfil1" with id 42 runs
            ' capturarNuevoID('42','s_busquedaAvanzada_perfil1()') in the opener and then closes
            ' the window.
            If f_bol_esParteIdentificador(Request.QueryString("nx")) Then
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & Request.QueryString("nx") & "()');window.close()", False)
            Else
                CType(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If

            ' Reapplies the styles for the current state now that a record id is set, which also
            ' locks the login box.
            Me.s_cambiarEstadoControles()
        Else
            ' Shown in the form instead of thrown, so the user can choose another boss and save
            ' again.
            _str_errorGuardar = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "jefeInvalido")
            lbl_mansajeError.Text = _str_errorGuardar
        End If


    End Sub

    '******************************************************************************************************************
    '*                               PROCEDIMIENTOS PRIVADOS AL FORMULARIO
    '******************************************************************************************************************
    Private Function f_bol_esParteIdentificador(ByVal p_str_valor As String) As Boolean
        ' Null or empty input returns False, so a missing nx query value falls back to a plain
        ' window close.
        If String.IsNullOrEmpty(p_str_valor) Then
            Return False
        End If
        For Each _chr As Char In p_str_valor
            ' Accepts Unicode letters and digits plus "_" and "$"; any other character, such as a
            ' quote or a parenthesis, returns False.
            If Not (Char.IsLetterOrDigit(_chr) OrElse _chr = "_"c OrElse _chr = "$"c) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function f_bol_existeLogin() As Boolean

        ' Single quotes are doubled to keep the value inside the SQL literal; the company scope is
        ' used only when seg_usuario is multi-company, otherwise an empty scope is passed, and one
        ' matching row is enough.
        If seg_usuario.f_dttseg_usuarios("usuario ='" & txt_usuario.Text.Replace("'", "''") & "'", , "id", IIf(Aplicacion.f_bol_tablaMultiempresa("seg_usuario"), samm_web.web.f_str_empresaActual, "")).Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds the search WHERE text; starting from "1=1" lets every criterion begin with " and ",
    ''' e.g. login "ana" and perfil 3 give "1=1 and [usuario] like '%ana%' and [id_perfil] =3".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim _str_FiltroWhere As String = "1=1"

        If txt_usuario.Text <> "" Then
            ' Text fields use contains-style LIKE with quotes doubled, so "o'neil" becomes
            ' '%o''neil%'.
            _str_FiltroWhere += " and [usuario] like '%" & txt_usuario.Text.Replace("'", "''") & "%'"
        End If
        If bus_perfil.ValorSeleccionado <> -1 Then
            _str_FiltroWhere += " and [id_perfil] =" & bus_perfil.ValorSeleccionado
        End If
        If bus_cargo.ValorSeleccionado <> -1 Then
            _str_FiltroWhere += " and [id_cargo] =" & bus_cargo.ValorSeleccionado
        End If
        If bus_grupo.ValorSeleccionado <> -1 Then
            _str_FiltroWhere += " and [id_grupo] =" & bus_grupo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            _str_FiltroWhere += " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If txt_nombre.Text <> "" Then
            _str_FiltroWhere += " and [nombre] like '%" & txt_nombre.Text.Replace("'", "''") & "%'"
        End If
        If txt_profesion.Text <> "" Then
            _str_FiltroWhere += " and [profesion] like '%" & txt_profesion.Text.Replace("'", "''") & "%'"
        End If
        If txt_email.Text <> "" Then
            _str_FiltroWhere += " and [email] like '%" & txt_email.Text.Replace("'", "''") & "%'"
        End If
        If txt_direccion.Text <> "" Then
            _str_FiltroWhere += " and [direccion] like '%" & txt_direccion.Text.Replace("'", "''") & "%'"
        End If
        If txt_telefono.Text <> "" Then
            _str_FiltroWhere += " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
        End If

        ' The main box is the lower bound and the _bus box the upper bound; InvariantCulture
        ' writes a dot decimal, e.g. "12,5" in a comma culture becomes ">= 12.5". Values that
        ' IsNumeric rejects are skipped.
        If txt_costoHora.Text <> "" And IsNumeric(txt_costoHora.Text) Then
            _str_FiltroWhere += " and [costoHora] >= " & CDbl(txt_costoHora.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_costoHora_bus.Text <> "" And IsNumeric(txt_costoHora_bus.Text) Then
            _str_FiltroWhere += " and [costoHora] <= " & CDbl(txt_costoHora_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_porcentajeComision.Text <> "" And IsNumeric(txt_porcentajeComision.Text) Then
            _str_FiltroWhere += " and [porcentajeComision] >= " & CDbl(txt_porcentajeComision.Text).ToString(CultureInfo.InvariantCulture)
        End If

        If txt_porcentajeComision_bus.Text <> "" And IsNumeric(txt_porcentajeComision_bus.Text) Then
            _str_FiltroWhere += " and [porcentajeComision] <= " & CDbl(txt_porcentajeComision_bus.Text).ToString(CultureInfo.InvariantCulture)
        End If
        ' Radio values go in as entered ("1" or "0"); an empty selection adds nothing.
        If rbl_accesoActivo.SelectedValue <> "" Then
            _str_FiltroWhere += " and [accesoActivo] = " & rbl_accesoActivo.SelectedValue
        End If
        If rbl_cambiarClave.SelectedValue <> "" Then
            _str_FiltroWhere += " and [cambiarClave] = " & rbl_cambiarClave.SelectedValue
        End If
        If rbl_aplicaRecargo.SelectedValue <> "" Then
            _str_FiltroWhere += " and [aplicaRecargo] = " & rbl_aplicaRecargo.SelectedValue
        End If
        If rbl_sexo.SelectedValue <> "" Then
            _str_FiltroWhere += " and [sexo] = " & rbl_sexo.SelectedValue
        End If

        If rbl_habilitado.SelectedValue <> "" Then
            _str_FiltroWhere += " and [habilitado] = " & rbl_habilitado.SelectedValue
        End If
        Return _str_FiltroWhere
    End Function

    ''' <summary>
    ''' Attaches client handlers that show a help bubble with res_campoAyuda text on click and
    ''' focus, and hide it on blur and key press; the text is placed inside single quotes in the
    ''' script.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        txt_usuario.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_usuario & "')")
        txt_usuario.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_usuario & "')")
        txt_usuario.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_usuario.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        ' Lookups take their help text through a property instead of attributes.
        bus_perfil.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_perfil
        bus_cargo.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_cargo
        bus_grupo.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_grupo
        bus_zona.textoBocadillo = Resources.res_campoAyuda.seg_usuario_id_zona

        txt_nombre.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_nombre & "')")
        txt_nombre.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_nombre & "')")
        txt_nombre.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_nombre.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_profesion.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_profesion & "')")
        txt_profesion.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_profesion & "')")
        txt_profesion.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_profesion.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_email.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_email & "')")
        txt_email.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_email & "')")
        txt_email.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_email.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_direccion.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_direccion & "')")
        txt_direccion.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_direccion & "')")
        txt_direccion.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_direccion.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")
        txt_telefono.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_telefono & "')")
        txt_telefono.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_telefono & "')")
        txt_telefono.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_telefono.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_costoHora.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_costohora & "')")
        txt_costoHora.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_costohora & "')")
        txt_costoHora.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_costoHora.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        txt_porcentajeComision.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_porcentajecomision & "')")
        txt_porcentajeComision.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_porcentajecomision & "')")
        txt_porcentajeComision.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_porcentajeComision.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        rbl_accesoActivo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_accesoactivo & "')")
        rbl_accesoActivo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_accesoactivo & "')")
        ' For the radio lists, document.onmousedown is set to null while the pointer is over the
        ' list and set back to ocultar_bocadillo when it leaves, so clicks inside the list do not
        ' run the hide handler.
        rbl_accesoActivo.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_accesoActivo.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

        rbl_cambiarClave.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_cambiarclave & "')")
        rbl_cambiarClave.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_cambiarclave & "')")
        rbl_cambiarClave.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_cambiarClave.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

        rbl_aplicaRecargo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_aplicarecargo & "')")
        rbl_aplicaRecargo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_aplicarecargo & "')")
        rbl_aplicaRecargo.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_aplicaRecargo.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

        rbl_sexo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_sexo & "')")
        rbl_sexo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.seg_usuario_sexo & "')")
        rbl_sexo.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_sexo.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

        rbl_habilitado.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_usuario_habilitado") & "')")
        rbl_habilitado.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_usuario_habilitado") & "')")
        rbl_habilitado.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_habilitado.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

    End Sub

    ''' <summary>
    ''' Empties only the onclick and onfocus handlers; the onblur and key-press hide handlers and
    ''' the radio lists' mouse handlers stay attached.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_usuario.Attributes.Add("onclick", "")
        txt_usuario.Attributes.Add("onfocus", "")


        bus_perfil.textoBocadillo = ""
        bus_cargo.textoBocadillo = ""
        bus_grupo.textoBocadillo = ""
        bus_zona.textoBocadillo = ""

        txt_nombre.Attributes.Add("onclick", "")
        txt_nombre.Attributes.Add("onfocus", "")
        txt_profesion.Attributes.Add("onclick", "")
        txt_profesion.Attributes.Add("onfocus", "")
        txt_email.Attributes.Add("onclick", "")
        txt_email.Attributes.Add("onfocus", "")

        txt_direccion.Attributes.Add("onclick", "")
        txt_direccion.Attributes.Add("onfocus", "")

        txt_telefono.Attributes.Add("onclick", "")
        txt_telefono.Attributes.Add("onfocus", "")

        txt_costoHora.Attributes.Add("onclick", "")
        txt_costoHora.Attributes.Add("onfocus", "")

        txt_porcentajeComision.Attributes.Add("onclick", "")
        txt_porcentajeComision.Attributes.Add("onfocus", "")

        rbl_accesoActivo.Attributes.Add("onclick", "")
        rbl_accesoActivo.Attributes.Add("onfocus", "")

        rbl_cambiarClave.Attributes.Add("onclick", "")
        rbl_cambiarClave.Attributes.Add("onfocus", "")

        rbl_aplicaRecargo.Attributes.Add("onclick", "")
        rbl_aplicaRecargo.Attributes.Add("onfocus", "")

        rbl_sexo.Attributes.Add("onclick", "")
        rbl_sexo.Attributes.Add("onfocus", "")

        rbl_habilitado.Attributes.Add("onclick", "")
        rbl_habilitado.Attributes.Add("onfocus", "")
    End Sub

    ''' <summary>
    ''' Shows the "desde"/"a" captions and the upper-bound boxes that f_str_obtenerFiltro reads as
    ''' range limits.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_costoHora_busDesde.Text = Resources.res_controles.desde
        lbl_costoHora_busA.Text = Resources.res_controles.a
        lbl_costoHora_busDesde.Visible = True
        lbl_costoHora_busA.Visible = True
        txt_costoHora_bus.Visible = True

        lbl_porcentajeComision_busDesde.Text = Resources.res_controles.desde
        lbl_porcentajeComision_busA.Text = Resources.res_controles.a
        lbl_porcentajeComision_busDesde.Visible = True
        lbl_porcentajeComision_busA.Visible = True
        txt_porcentajeComision_bus.Visible = True

    End Sub

    ''' <summary>
    ''' Hides the range pieces outside search; their text is not cleared here.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

        lbl_costoHora_busDesde.Visible = False
        lbl_costoHora_busA.Visible = False
        txt_costoHora_bus.Visible = False

        lbl_porcentajeComision_busDesde.Visible = False
        lbl_porcentajeComision_busA.Visible = False
        txt_porcentajeComision_bus.Visible = False

    End Sub

    ''' <summary>
    ''' In editing, cargo, perfil and zona become required in the "form" validation group; grupo
    ''' stays optional.
    ''' </summary>
    Private Sub s_controlesEdicion()


        bus_cargo.a_str_grupoValidacion = "form"
        bus_cargo.a_bln_obligatorio = True

        bus_perfil.a_str_grupoValidacion = "form"
        bus_perfil.a_bln_obligatorio = True

        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True

    End Sub

    ''' <summary>
    ''' Drops the required flag for viewing and searching, so empty lookups do not block a postback;
    ''' the validation group is left as it is.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()

        bus_cargo.a_bln_obligatorio = False

        bus_perfil.a_bln_obligatorio = False

        bus_zona.a_bln_obligatorio = False

    End Sub


End Class
End Namespace
