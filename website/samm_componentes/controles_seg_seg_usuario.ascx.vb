' Web user control for the user-record form, which creates, edits, duplicates, shows read-only or
' searches user records depending on the base class's a_enu_estadoFormulario. Page_Load fetches
' the user and licence helpers and, on the first request only, fills every label from resources
' through s_inicializarControles. The host calls s_enlazar with a record id to load the record,
' decide whether it can be edited and set the form state, and s_cambiarEstadoControles restyles
' and re-enables the fields to match that state. The image button then either saves through
' s_guardarFormulario or, in search state, sends the filter built by f_str_obtenerFiltro to the
' grid through OnActualizaGrilla. a_int_idRegistroSeleccionado, m_bol_registroEditable and the
' temporary filter on bus_perfil are the state these methods share.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_logica.Aplicacion
Imports website.samm_web.web
Imports website.Resources
Imports samcore

Namespace samm_componentes
Public Class controles_seg_seg_usuario
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_usuario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_usuario As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_usuario As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_usuario_codigo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_usuario_codigo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_id_perfil As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_perfil As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_cargo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_cargo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents chk_esAdmin As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents chk_esTecnico As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents chk_esCoordinador As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents chk_esComercial As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_jefeUsuario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_jefeUsuario As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_grupo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_grupo As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_zona As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_nombre As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_nombre As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_identificacion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_identificacion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_profesion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_profesion As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_email As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_email As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_email As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rev_email As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents lbl_direccion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_direccion As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_telefono As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_telefono As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_costoHora As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_costoHora_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_costoHora_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_costoHora As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txt_costoHora_bus As Global.System.Web.UI.WebControls.TextBox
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
    Protected WithEvents lbl_mansajeError As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Set only by s_enlazar, from f_bol_registroEditable applied to the record's uid. When True
    ''' the lookups receive the foreign-key ids. When False they receive only display text and the
    ''' form is forced to soloLectura.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' Obtained in Page_Load when Nothing. A new control instance serves each request, so in
    ''' practice it is fetched on every load, before any click handler runs. s_guardarFormulario
    ''' uses it to count super administrators before deciding whether the licence key may be
    ''' updated.
    ''' </summary>
    Private t_obj_usuario As IUsuario
    ''' <summary>
    ''' Licence helper, fetched in Page_Load the same way as t_obj_usuario. s_guardarFormulario asks
    ''' it whether an active user is allowed and, after a save, updates the super administrator key
    ''' through it.
    ''' </summary>
    Private t_obj_licencia As ILicencia

    ''' <summary>
    ''' Load runs before postback events such as imbGuardar_Click, so both helper objects are set by
    ''' the time s_guardarFormulario needs them.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If t_obj_usuario Is Nothing Then
            t_obj_usuario = FabricaUsuario.f_obtenerUsuario
        End If

        If t_obj_licencia Is Nothing Then
            t_obj_licencia = FabricaLicencia.f_obj_obtenerLicencia
        End If

        ' Labels, radio item texts and lookup filters are set only on the first request. Later
        ' postbacks rely on the controls keeping those values across the round trip.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

#Region "Propiedades"
#End Region

#Region "Metodos Generador"
    ''' <summary>
    ''' The same button saves in CREAR and DUPLICAR, runs the search in BUSCAR and does nothing in
    ''' any other state, soloLectura included. Editing an existing record also uses CREAR, because
    ''' s_enlazar sets that state for editable records.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.CREAR Or a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
            s_guardarFormulario()
            ' s_guardarFormulario reports validation failures through lbl_mansajeError instead of
            ' a return value, so this event is raised whether or not a row was written. It is
            ' skipped only when the save throws.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' The master page must contain an UpdatePanel with the id upp_barra. If FindControl
            ' returns Nothing, the Update call fails with a null reference.
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            ' The filter travels as the event argument. For example, a login of "ana" and nothing
            ' else gives "1=1 and [usuario] like '%ana%'".
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Switches the per-field help balloons on or off. Only the onclick and onfocus hooks and the
    ''' lookups' balloon text are removed when it is unchecked.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Fills every caption from resource files and prepares the numeric filters and the perfil and
    ''' cargo lookups. Public so the host can run it again, but Page_Load calls it only on the first
    ''' request.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_usuario.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_usuario")
        lbl_usuario_codigo.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_usuario_codigo")
        lbl_id_perfil.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_id_perfil")
        lbl_id_cargo.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_id_cargo")
        lbl_id_grupo.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_id_grupo")
        lbl_id_zona.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_id_zona")
        lbl_nombre.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_nombre")
        lbl_profesion.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_profesion")
        lbl_email.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_email")
        lbl_direccion.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_direccion")
        lbl_telefono.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_telefono")
        lbl_costoHora.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_costohora")
        ' Lets the FilteredTextBoxExtender accept the current culture's decimal separator, for
        ' example "," under a Spanish culture and "." under en-US. The server later converts the
        ' typed text with the same culture.
        ftb_costoHora.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_costoHora_bus.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' The extra key handler is attached only when the separator is a comma.
        ' establecerToolTipAyuda later rewrites onkeypress on txt_costoHora and re-appends this
        ' call under the same condition.
        If ftb_costoHora.ValidChars = "," Then
            txt_costoHora.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_costoHora_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
        lbl_porcentajeComision.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_porcentajecomision")
        ftb_porcentajeComision.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' Same comma check as for the hourly cost. This handler on txt_porcentajeComision is
        ' replaced by the one set in establecerToolTipAyuda when help is switched on.
        If ftb_porcentajeComision.ValidChars = "," Then
            txt_porcentajeComision.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If
        lbl_accesoActivo.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_accesoactivo")
        lbl_cambiarClave.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_cambiarclave")
        lbl_aplicaRecargo.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_aplicarecargo")
        lbl_identificacion.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_identificacion")
        lbl_sexo.Text = samm_web.web.f_str_textoRecurso("res_metadata", "seg_usuario_sexo")
        vlsFormulario.HeaderText = samm_web.web.f_str_textoRecurso("res_mensajes", "camposObligatorios")

        ' Assumes every radio list has exactly two items, at index 0 and 1, declared in the
        ' markup. s_enlazar selects them by the values "1" and "0".
        rbl_habilitado.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_habilitado.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_cambiarClave.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_cambiarClave.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_aplicaRecargo.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_aplicaRecargo.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_accesoActivo.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "si")
        rbl_accesoActivo.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "no")
        rbl_sexo.Items(0).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "masculino")
        rbl_sexo.Items(1).Text = f_str_textoDesdeArchivoRecurso("res_etiquetas", "femenino")
        lbl_mansajeError.Text = ""

        'realizamos el condicionado por cargo subordinado
        If Not f_bln_empresaActualEsHoja() Then
            ' The string is passed to the lookup as a condition on seg_cargo, so cargos whose
            ' esTecnico flag is set are left out of the list.
            bus_cargo.a_str_filtros = "esTecnico=0"
        End If

        lbl_jefeUsuario.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_id_usuario")

        f_str_rolActual()
        ' When the current role is any value other than 1, the perfil lookup gets the condition
        ' "id<>1", since "id<>" & 1 concatenates to that text. This hides the perfil with id 1
        ' from the list.
        If f_str_rolActual() <> 1 Then
            bus_perfil.a_str_filtros = "id<>" & 1
        End If

        ' Rebinds so the perfil filter set above is applied to the list items.
        bus_perfil.s_enlazar()

        lbl_habilitado.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_habilitado")


        ' The four flags describe the user's cargo, not the user, so their captions come from the
        ' seg_cargo metadata. In edit states they are only mirrored from the cargo, and in search
        ' they become filter criteria.
        chk_esAdmin.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_esadministrativo")
        chk_esComercial.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_escomercial")
        chk_esCoordinador.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_escoordinador")
        chk_esTecnico.Text = f_str_textoDesdeArchivoRecurso("res_metadata", "seg_cargo_estecnico")

    End Sub

    ''' <summary>
    ''' Calls the base version first, then applies three independent blocks for soloLectura, BUSCAR
    ''' and CREAR/DUPLICAR. Any other state keeps only what the base class did.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        ' soloLectura is read-only display. Styles switch to the _blo variants and the position flags
        ' stay inactive.
        If a_enu_estadoFormulario = enu_estadoFormulario.soloLectura Then
            ' The range boxes belong only to search, and required lookups would block nothing
            ' useful in read-only mode, so both are switched off before restyling.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_usuario.CssClass = "txt_formulario_blo"
            ' The login box is the only text field disabled here. The others get only the _blo
            ' styles in this method.
            txt_usuario.Enabled = False
            txt_usuario_codigo.CssClass = "txt_formulario_blo"
            bus_perfil.CssClass = "_blo"
            bus_cargo.CssClass = "_blo"
            bus_grupo.CssClass = "_blo"
            bus_zona.CssClass = "_blo"
            bus_jefeUsuario.CssClass = "_blo"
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
            txt_identificacion.CssClass = "txt_formulario_blo"

            chk_esTecnico.CssClass = "chk_inhabilitado"
            chk_esCoordinador.CssClass = "chk_inhabilitado"
            chk_esComercial.CssClass = "chk_inhabilitado"
            chk_esAdmin.CssClass = "chk_inhabilitado"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            ' In search the save button acts as the search trigger, so it is re-enabled even if
            ' s_enlazar disabled it for the previous record.
            imbGuardar.Enabled = True
            ' Clearing comes before showing the range boxes so that a record loaded earlier does
            ' not leak its values into the search criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_usuario.CssClass = "txt_formulario_bus"
            txt_usuario.Enabled = True
            txt_usuario_codigo.CssClass = "txt_formulario_bus"
            bus_perfil.CssClass = "_bus"
            bus_cargo.CssClass = "_bus"
            bus_grupo.CssClass = "_bus"
            bus_zona.CssClass = "_bus"
            bus_jefeUsuario.CssClass = "_bus"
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
            txt_identificacion.CssClass = "txt_formulario_bus"
            ' Drops the paraCliente/paraProveedor condition that the edit states add, so a search
            ' can match users of any perfil. The rebind at the end of this block applies the
            ' change.
            bus_perfil.a_str_filtroTemporal = ""

            chk_esTecnico.CssClass = "chk"
            chk_esCoordinador.CssClass = "chk"
            chk_esComercial.CssClass = "chk"
            chk_esAdmin.CssClass = "chk"

            bus_perfil.s_enlazar()

            ' Must come after s_limpiarControles, which disables chk_esTecnico. This call enables
            ' all four flags so each can be ticked as a criterion.
            Me.s_cambiarEstadoDatosCargo()
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.CREAR Or a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
            s_ocultarControlesBusqueda()
            ' Makes the cargo, perfil and zona lookups required in the "form" validation group and
            ' rebinds them.
            s_controlesEdicion()
            txt_usuario.CssClass = "txt_formulario"

            ' The login is editable when duplicating or when creating a new row (id 0), and locked
            ' when an existing record is being edited. Because the login is locked once the record
            ' exists, f_bol_existeLogin only needs to run for new rows.
            If a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
                txt_usuario.Enabled = True

            ElseIf a_int_idRegistroSeleccionado > 0 Then
                txt_usuario.Enabled = False
            Else
                txt_usuario.Enabled = True

            End If
            txt_usuario_codigo.CssClass = "txt_formulario"



            ' An empty CssClass gives the lookups their default, editable appearance.
            bus_perfil.CssClass = ""
            bus_cargo.CssClass = ""
            bus_grupo.CssClass = ""
            bus_zona.CssClass = ""
            bus_jefeUsuario.CssClass = ""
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
            ' In edit states the four flags only mirror the cargo. They are disabled and filled by
            ' s_controlDatosAddCargo at the end of this block.
            chk_esTecnico.CssClass = "chk_inhabilitado"
            chk_esCoordinador.CssClass = "chk_inhabilitado"
            chk_esComercial.CssClass = "chk_inhabilitado"
            chk_esAdmin.CssClass = "chk_inhabilitado"

            txt_identificacion.CssClass = "txt_formulario"

            ' A duplicate must not keep a perfil flagged paraCliente or paraProveedor. If the
            ' selected perfil id matches such a row, the selection is cleared. The lookup is then
            ' limited to perfiles with both flags at 0.
            If a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
                Dim dtt_usuarios As DataTable
                ' Elsewhere in this file a ValorSeleccionado of -1 means no selection, and that
                ' value would be concatenated here unchanged as "id=-1".
                dtt_usuarios = capadatos.samm_datos.seg_perfil.f_dttseg_perfiles("id=" & bus_perfil.ValorSeleccionado & " and (paraCliente = 1 or paraProveedor = 1) ", "", "id", f_str_empresaActual("seg_perfil"))
                If dtt_usuarios.Rows.Count > 0 Then
                    bus_perfil.s_limpiar()
                End If

                ' Appends to an existing temporary condition or starts one. For example, an
                ' existing "X" becomes "X and paraCliente = 0 and paraProveedor = 0".
                If bus_perfil.a_str_filtroTemporal <> "" Then
                    bus_perfil.a_str_filtroTemporal += " and paraCliente = 0 and paraProveedor = 0"
                Else

                    bus_perfil.a_str_filtroTemporal = "paraCliente = 0 and paraProveedor = 0"
                End If
                bus_perfil.s_enlazar()
            End If
            ' A new record gets the same restriction. A duplicate with id 0 passes through both
            ' blocks, so the condition is appended twice, which gives the same rows.
            If a_int_idRegistroSeleccionado = 0 Then
                If bus_perfil.a_str_filtroTemporal <> "" Then
                    bus_perfil.a_str_filtroTemporal += " and paraCliente = 0 and paraProveedor = 0"
                Else

                    bus_perfil.a_str_filtroTemporal = "paraCliente = 0 and paraProveedor = 0"
                End If
                bus_perfil.s_enlazar()
            End If

            s_controlDatosAddCargo()
        End If
    End Sub

    ''' <summary>
    ''' Disables the four cargo flags and, for an existing record, checks them to match the cargo of
    ''' the stored user. For a new record (id 0) their checked state is left as it was.
    ''' </summary>
    Public Sub s_controlDatosAddCargo()
        chk_esTecnico.Enabled = False
        chk_esCoordinador.Enabled = False
        chk_esComercial.Enabled = False
        chk_esAdmin.Enabled = False
        If a_int_idRegistroSeleccionado > 0 Then
            ' Reads the stored user and then its cargo, so the flags show the saved cargo, not a
            ' cargo just picked in the lookup.
            Dim obj_usuario As New capadatos.samm_datos.seg_usuario(a_int_idRegistroSeleccionado, 1)
            Dim obj_cargo As New capadatos.samm_datos.seg_cargo(obj_usuario.a_int_id_cargo, 1)
            chk_esTecnico.Checked = obj_cargo.a_bol_esTecnico
            chk_esCoordinador.Checked = obj_cargo.a_bol_esCoordinador
            chk_esComercial.Checked = obj_cargo.a_bol_esComercial
            chk_esAdmin.Checked = obj_cargo.a_bol_esAdministrativo
        End If
    End Sub

    ''' <summary>
    ''' Used only by the BUSCAR branch, where the four flags become search criteria instead of
    ''' read-only indicators.
    ''' </summary>
    Public Sub s_cambiarEstadoDatosCargo()
        chk_esTecnico.Enabled = True
        chk_esCoordinador.Enabled = True
        chk_esComercial.Enabled = True
        chk_esAdmin.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets every input to empty. Assigning Nothing to SelectedValue clears the radio selection,
    ''' so f_str_obtenerFiltro and s_guardarFormulario both see "" and skip those fields.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_usuario.Text = ""
        txt_usuario_codigo.Text = ""
        bus_perfil.s_limpiar()
        bus_cargo.s_limpiar()
        bus_grupo.s_limpiar()
        bus_zona.s_limpiar()
        bus_jefeUsuario.s_limpiar()
        txt_nombre.Text = ""
        txt_profesion.Text = ""
        txt_email.Text = ""
        txt_direccion.Texto = ""
        txt_telefono.Text = ""
        txt_costoHora.Text = ""
        txt_porcentajeComision.Text = ""
        rbl_accesoActivo.SelectedValue = Nothing
        rbl_cambiarClave.SelectedValue = Nothing
        rbl_aplicaRecargo.SelectedValue = Nothing
        rbl_sexo.SelectedValue = Nothing
        rbl_habilitado.SelectedValue = Nothing
        lbl_mansajeError.Text = ""
        txt_identificacion.Text = ""
        ' Enabled states set here are later overwritten by the state methods. The BUSCAR path
        ' calls s_cambiarEstadoDatosCargo next, and the edit path calls s_controlDatosAddCargo.
        chk_esTecnico.Enabled = False
        chk_esCoordinador.Enabled = True
        chk_esComercial.Enabled = True

        chk_esTecnico.Checked = False
        chk_esCoordinador.Checked = False
        chk_esComercial.Checked = False
        chk_esAdmin.Checked = False
    End Sub

    ''' <summary>
    ''' Sends browser focus to the login box by its client id after the base focus logic.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_usuario.ClientID)
    End Sub

    ''' <summary>
    ''' Loads one record into the form and sets the form state. For an id of 0 or less nothing
    ''' changes: the fields, a_int_idRegistroSeleccionado and the state keep their current values.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim obj_usuario As New capadatos.samm_datos.seg_usuario(p_int_idRegistro, f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid is saved in the base property and used to ask whether the record is still
            ' editable, that is, not changed by another user since it was read.
            a_str_uid = obj_usuario.f_str_getUid
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "seg_usuario")
            ' si el registro no es editable (por que ha sido modificado por otro usuario, se caragan las descripciones de las llaves foráneas)
            If Not m_bol_registroEditable Then
                obj_usuario.f_str_enlazarAuxiliares()
            End If
            '       asigna los datos de la base de datos a los controles correspondientes

            txt_usuario.Text = obj_usuario.a_str_usuario
            txt_usuario_codigo.Text = obj_usuario.a_str_usuario_codigo

            ' Editable records give the lookups real ids so they can be saved again. Non-editable
            ' records get only the descriptions loaded by f_str_enlazarAuxiliares, so their
            ' lookups hold no selected value.
            If m_bol_registroEditable Then
                bus_perfil.ValorSeleccionado = obj_usuario.a_int_id_perfil
                bus_perfil.a_str_texto = ""
            Else
                bus_perfil.a_str_texto = obj_usuario.a_str_perfil_aux
            End If
            If m_bol_registroEditable Then
                bus_cargo.ValorSeleccionado = obj_usuario.a_int_id_cargo
                bus_cargo.a_str_texto = ""
            Else
                bus_cargo.a_str_texto = obj_usuario.a_str_cargo_aux
            End If
            If m_bol_registroEditable Then
                bus_grupo.ValorSeleccionado = obj_usuario.a_int_id_grupo
                bus_grupo.a_str_texto = ""
            Else
                bus_grupo.a_str_texto = obj_usuario.a_str_grupo_aux
            End If
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = obj_usuario.a_int_id_zona
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = obj_usuario.a_str_zona_aux
            End If
            If m_bol_registroEditable Then
                ' The record's a_int_id_usuario is the value shown and saved through the
                ' bus_jefeUsuario lookup. s_guardarFormulario compares it with the stored value to
                ' detect a change.
                bus_jefeUsuario.ValorSeleccionado = obj_usuario.a_int_id_usuario
                bus_jefeUsuario.a_str_texto = ""
            Else
                bus_jefeUsuario.a_str_texto = obj_usuario.a_str_usuario_aux
            End If

            txt_nombre.Text = obj_usuario.a_str_nombre
            txt_profesion.Text = obj_usuario.a_str_profesion
            txt_email.Text = obj_usuario.a_str_email
            txt_direccion.Texto = obj_usuario.a_str_direccion
            txt_telefono.Text = obj_usuario.a_str_telefono
            ' The Double is turned into text with the current culture, so 12.5 appears as "12,5"
            ' under a comma culture. This matches how s_guardarFormulario parses it back.
            txt_costoHora.Text = obj_usuario.a_dbl_costoHora
            txt_identificacion.Text = obj_usuario.a_str_identificacion
            ' Fixed-point format in the current culture, for example 7.5 becomes "7.50" where the
            ' culture's default number of decimals is two.
            txt_porcentajeComision.Text = String.Format("{0:F}", obj_usuario.a_dbl_porcentajeComision)

            ' Each Boolean maps to the item value "1" or "0". Setting SelectedValue to a value
            ' that is not in the list throws, so the markup must define both values for every
            ' list.
            If obj_usuario.a_bol_accesoActivo Then
                rbl_accesoActivo.SelectedValue = "1"
            Else
                rbl_accesoActivo.SelectedValue = "0"
            End If

            If obj_usuario.a_bol_cambiarClave Then
                rbl_cambiarClave.SelectedValue = "1"
            Else
                rbl_cambiarClave.SelectedValue = "0"
            End If

            If obj_usuario.a_bol_aplicaRecargo Then
                rbl_aplicaRecargo.SelectedValue = "1"
            Else
                rbl_aplicaRecargo.SelectedValue = "0"
            End If

            If obj_usuario.a_bol_sexo Then
                rbl_sexo.SelectedValue = "1"
            Else
                rbl_sexo.SelectedValue = "0"
            End If

            If obj_usuario.a_bol_habilitado Then
                rbl_habilitado.SelectedValue = "1"
            Else
                rbl_habilitado.SelectedValue = "0"
            End If

            ' si el registro es editable se define el estado del formulario a partir de los permisos
            If m_bol_registroEditable Then
                ' Permission rules: with edit rights the record opens in CREAR, which is also the
                ' edit state. Without them it opens in soloLectura.
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.CREAR
                ElseIf a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar Then

                    '       controlamos que si el usuario es administrador de empresa pueda editar el administrador de la licencia 
                    '      pero ningún otro que sea administrador de empresa y el administrador de la licencia no pueda editar a otros administradores de empresa
                    If f_str_rolActual() = 1 Then
                        ' The role value is compared as a number. Role 1 can always save, role 2
                        ' is blocked when the target has perfil 1 or the current user is
                        ' enu_usuario.Administrador, and any other role is blocked for the
                        ' Administrador or Soporte users and for targets with perfil 1 or 2.
                        imbGuardar.Enabled = True
                    ElseIf f_str_rolActual() = 2 Then
                        If obj_usuario.a_int_id_perfil = 1 Or f_int_usuarioActual = enu_usuario.Administrador Then
                            imbGuardar.Enabled = False
                        Else
                            imbGuardar.Enabled = True
                        End If
                    Else
                        ' Example: a current user with role 3 editing a record whose perfil is 2
                        ' gets the save button disabled, even though the fields remain editable.
                        If (f_int_usuarioActual = enu_usuario.Administrador Or f_int_usuarioActual = enu_usuario.Soporte Or obj_usuario.a_int_id_perfil = 1 Or obj_usuario.a_int_id_perfil = 2) Then
                            imbGuardar.Enabled = False
                        Else
                            imbGuardar.Enabled = True
                        End If
                    End If
                    ' CREAR is set even when the save button was just disabled. The fields look
                    ' editable, but saving is only possible through the button's enabled state.
                    a_enu_estadoFormulario = enu_estadoFormulario.CREAR
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
                End If
            Else
                ' A record changed by another user always opens read-only, whatever the
                ' permissions.
                a_enu_estadoFormulario = enu_estadoFormulario.soloLectura
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the stored record, applies the form values and checks the login, licence and boss
    ''' rules. It then inserts or updates, and afterwards updates the super administrator key.
    ''' Failures of these checks appear in lbl_mansajeError. A data-layer error is thrown instead.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim str_error As String
        Dim obj_usuario As capadatos.samm_datos.seg_usuario
        '     verifica la condiciones de datos
        '   asigna loa datos a las propiedades de la clase
        '  guarda el regisrto
        lbl_mansajeError.Text = ""
        ' The same constructor is used for a new record (id 0). Which branch runs later is decided
        ' by a_int_idRegistroSeleccionado.
        obj_usuario = New capadatos.samm_datos.seg_usuario(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        str_error = ""
        ' Keeps the boss id that was stored before the form overwrites it. After an update it is
        ' compared with the new boss to decide whether contacts must be reassigned.
        Dim jefe As Integer = obj_usuario.a_int_id_usuario
        Dim bln_necesitaSupeUser As Boolean = False
        ' Computed from the stored values before the form is applied: True only for an existing
        ' record that was already active.
        Dim bln_validarSupeUser As Boolean = obj_usuario.a_bol_accesoActivo AndAlso obj_usuario.a_int_id > 0

        ' Records with id 1 and 2 skip the licence query, so bln_necesitaSupeUser stays False and
        ' the access check below always passes for them.
        If a_int_idRegistroSeleccionado <> 1 And a_int_idRegistroSeleccionado <> 2 Then
            bln_necesitaSupeUser = t_obj_licencia.f_bol_usuarioEstaActivoPorLicencia(0, enu_usuarioLicencia.activo, f_str_empresaActual)
        End If


        obj_usuario.a_str_usuario = txt_usuario.Text
        obj_usuario.a_str_usuario_codigo = txt_usuario_codigo.Text


        lbl_mansajeError.Text = ""
        ' Only new rows are checked for a duplicate login, since the login box is locked for
        ' existing ones. On a match the method leaves before anything is written.
        If a_int_idRegistroSeleccionado = 0 AndAlso f_bol_existeLogin() Then

            lbl_mansajeError.Text = samm_web.web.f_str_textoRecurso("res_mensajes", "existeLogin")
            Exit Sub
        End If

        ' Holds the perfil stored before this save. It is captured only when a perfil is selected
        ' and otherwise stays 0, so the administrator rule below cannot fire.
        Dim int_perfil As Integer = 0

        ' A ValorSeleccionado of -1 means nothing was picked. In that case the stored foreign key
        ' is kept instead of being overwritten.
        If bus_perfil.ValorSeleccionado <> -1 Then
            int_perfil = obj_usuario.a_int_id_perfil
            obj_usuario.a_int_id_perfil = bus_perfil.ValorSeleccionado

        End If
        If bus_cargo.ValorSeleccionado <> -1 Then
            obj_usuario.a_int_id_cargo = bus_cargo.ValorSeleccionado
        End If
        If bus_grupo.ValorSeleccionado <> -1 Then
            obj_usuario.a_int_id_grupo = bus_grupo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            obj_usuario.a_int_id_zona = bus_zona.ValorSeleccionado
        End If
        If bus_jefeUsuario.ValorSeleccionado <> -1 Then
            obj_usuario.a_int_id_usuario = bus_jefeUsuario.ValorSeleccionado
        End If

        obj_usuario.a_str_nombre = txt_nombre.Text
        obj_usuario.a_str_profesion = txt_profesion.Text
        obj_usuario.a_str_email = txt_email.Text
        obj_usuario.a_str_direccion = txt_direccion.Texto
        obj_usuario.a_str_telefono = txt_telefono.Text

        ' An empty box saves 0. Any other text is converted to Double with the current culture, so
        ' "12,5" gives 12.5 under a comma culture, and non-numeric text throws.
        If txt_costoHora.Text <> "" Then
            obj_usuario.a_dbl_costoHora = txt_costoHora.Text
        Else
            obj_usuario.a_dbl_costoHora = 0
        End If

        If txt_porcentajeComision.Text <> "" Then
            obj_usuario.a_dbl_porcentajeComision = txt_porcentajeComision.Text
        Else
            obj_usuario.a_dbl_porcentajeComision = 0
        End If

        ' In VB, comparing a string with Nothing treats Nothing as "", so an unselected list is
        ' skipped. The text "1" converts to True and "0" to False.
        If rbl_accesoActivo.SelectedValue <> Nothing Then
            obj_usuario.a_bol_accesoActivo = rbl_accesoActivo.SelectedValue
        End If
        If rbl_cambiarClave.SelectedValue <> Nothing Then
            obj_usuario.a_bol_cambiarClave = rbl_cambiarClave.SelectedValue
        End If
        If rbl_aplicaRecargo.SelectedValue <> Nothing Then
            obj_usuario.a_bol_aplicaRecargo = rbl_aplicaRecargo.SelectedValue
        End If
        If rbl_sexo.SelectedValue <> Nothing Then
            obj_usuario.a_bol_sexo = rbl_sexo.SelectedValue
        End If
        If rbl_habilitado.SelectedValue <> Nothing Then
            obj_usuario.a_bol_habilitado = rbl_habilitado.SelectedValue
        End If

        obj_usuario.a_str_identificacion = txt_identificacion.Text


        ' The save is refused only when the licence check returned True, the record was not
        ' already active and the form now sets it active. Example: a new user with access set to 1
        ' under such a licence shows usuarioNOactivo.
        If Not bln_necesitaSupeUser Or bln_validarSupeUser Or (Not bln_validarSupeUser And Not obj_usuario.a_bol_accesoActivo) Then

            ' The record id and the chosen boss id are checked together. When the check fails
            ' nothing is written and jefeInvalido is shown.
            If samm_logica.Tecnico.f_bol_jefeValido(obj_usuario.a_int_id, obj_usuario.a_int_id_usuario) Then
                'Se hace la validación para impedir que se pueda borrar los supeusser que pone la licencia solamente a los administradoes
                Dim bol_puedeBorrar As Boolean = True
                ' Moving a user off perfil 1 while the company has exactly one super administrator
                ' sets bol_puedeBorrar to False. Example: previous perfil 1, new perfil 3 and a
                ' count of 1 skip the key update below. AndAlso means the count is queried only
                ' when the old perfil is 1.
                If (int_perfil <> obj_usuario.a_int_id_perfil) Then
                    'revisamos que si va a borrar ha alguien de administrador a otro perfil
                    If (int_perfil = 1 AndAlso t_obj_usuario.f_int_numerodeSuperAdministradores(f_str_empresaActual("seg_usuario")) = 1) Then
                        bol_puedeBorrar = False
                    End If
                End If

                If a_int_idRegistroSeleccionado = 0 Then

                    ' After this call the code reads obj_usuario.a_int_id as the new row's id,
                    ' both for copying intermediate-table rows and at the end of the method.
                    str_error = obj_usuario.f_strInsertar(f_str_licencia(True), f_str_empresaActual, Nothing)
                    If str_error = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
                        ' Runs only when the insert returned no error and the form is duplicating.
                        ' It copies the intermediate-table rows of a_int_idRegistroDuplicar onto
                        ' the new record.
                        f_str_duplicarRegistroEnIntermedias("seg_usuario", a_int_idRegistroDuplicar, obj_usuario.a_int_id, f_int_usuarioActual, f_str_empresaActual("seg_usuario"), f_str_licencia(True))
                    End If
                Else

                    str_error = obj_usuario.f_strActualizar(Nothing)
                    ' Runs only when the update succeeded and the boss changed. It receives both
                    ' the new and the previous boss id.
                    If str_error = "" AndAlso obj_usuario.a_int_id_usuario <> jefe Then
                        Tercero.s_editarContactosDelJefe(obj_usuario.a_int_id, obj_usuario.a_int_id_usuario, jefe, f_str_empresaActual("seg_usuario"), f_str_licencia(True), f_int_usuarioActual)

                    End If

                End If

                If str_error <> "" Then
                    ' The localized errorGuardar prefix is joined to the data-layer message. The
                    ' exception propagates out of imbGuardar_Click, so the grid refresh event is
                    ' not raised.
                    Throw New Exception(samm_web.web.f_str_textoRecurso("res_mensajes", "errorGuardar") & str_error)
                End If

                'Actualizamos el la key del supeUser o el ultimo usuario del cargo
                If bol_puedeBorrar Then
                    str_error = t_obj_licencia.f_str_actualizarKeySuperAdministrador(obj_usuario.a_int_id, obj_usuario.a_int_id_perfil, int_perfil, False, f_int_usuarioActual)
                End If
                ' After an insert the stored id changes from 0 to the new id. Re-running the state
                ' logic then treats the form as an existing record, so, for example, the login box
                ' becomes disabled in CREAR.
                If a_int_idRegistroSeleccionado <> obj_usuario.a_int_id Then
                    a_int_idRegistroSeleccionado = obj_usuario.a_int_id
                    s_cambiarEstadoControles()
                End If
            Else
                lbl_mansajeError.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "jefeInvalido")
            End If
        Else
            lbl_mansajeError.Text = f_str_textoDesdeArchivoRecurso("res_mensajes", "usuarioNOactivo")
        End If

        ' The error label is shown only when one of the checks above set a message.
        lbl_mansajeError.Visible = lbl_mansajeError.Text <> String.Empty

    End Sub

    ''' <summary>
    ''' Returns True when any user row has exactly the typed login. Single quotes are doubled inside
    ''' the literal, so ab'c is searched as 'ab''c'. The company filter is applied only when
    ''' seg_usuario is a multi-company table, and "" is passed otherwise.
    ''' </summary>
    Private Function f_bol_existeLogin() As Boolean
        Dim dtt_usuarios As DataTable
        Dim bol_existe As Boolean
        dtt_usuarios = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("usuario ='" & txt_usuario.Text.Replace("'", "''") & "'", "", "id", IIf(f_bol_tablaMultiempresa("seg_usuario"), f_str_empresaActual, ""))


        If dtt_usuarios.Rows.Count > 0 Then
            bol_existe = True
        Else
            bol_existe = False
        End If
        Return bol_existe
    End Function

    ''' <summary>
    ''' Builds a condition text for the grid. Starting from "1=1" lets every criterion be appended
    ''' with " and ". Text fields match anywhere through LIKE '%...%', lookups match by id unless
    ''' -1, and unselected radio lists add nothing.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String
        str_filtro = "1=1"
        If txt_usuario.Text <> "" Then
            str_filtro = str_filtro & " and [usuario] like '%" & txt_usuario.Text.Replace("'", "''") & "%'"
        End If
        If txt_usuario_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [usuario_codigo] like '%" & txt_usuario_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_perfil.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_perfil] =" & bus_perfil.ValorSeleccionado
        End If
        If bus_cargo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_cargo] =" & bus_cargo.ValorSeleccionado
        End If
        If bus_grupo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_grupo] =" & bus_grupo.ValorSeleccionado
        End If
        If bus_zona.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_zona] =" & bus_zona.ValorSeleccionado
        End If
        If bus_jefeUsuario.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_usuario] =" & bus_jefeUsuario.ValorSeleccionado
        End If
        If txt_nombre.Text <> "" Then
            str_filtro = str_filtro & " and [nombre] like '%" & txt_nombre.Text.Replace("'", "''") & "%'"
        End If
        If txt_profesion.Text <> "" Then
            str_filtro = str_filtro & " and [profesion] like '%" & txt_profesion.Text.Replace("'", "''") & "%'"
        End If
        If txt_email.Text <> "" Then
            str_filtro = str_filtro & " and [email] like '%" & txt_email.Text.Replace("'", "''") & "%'"
        End If
        If txt_direccion.Texto <> "" Then
            str_filtro = str_filtro & " and [direccion] like '%" & txt_direccion.Texto.Replace("'", "''") & "%'"
        End If
        If txt_telefono.Text <> "" Then
            str_filtro = str_filtro & " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
        End If
        ' In search the main box is the lower bound and the _bus box the upper bound, each used
        ' only when IsNumeric accepts it. Commas become dots for the SQL literal: "10,5" and "20"
        ' give " and [costoHora] >=10.5 and [costoHora] <= 20".
        If txt_costoHora.Text <> "" AndAlso IsNumeric(txt_costoHora.Text) Then
            str_filtro = str_filtro & " and [costoHora] >=" & txt_costoHora.Text.Replace(",", ".")
        End If
        If txt_costoHora_bus.Text <> "" AndAlso IsNumeric(txt_costoHora_bus.Text) Then
            str_filtro = str_filtro & " and [costoHora] <= " & txt_costoHora_bus.Text.Replace(",", ".")
        End If
        If txt_porcentajeComision.Text <> "" AndAlso IsNumeric(txt_porcentajeComision.Text) Then
            str_filtro = str_filtro & " and [porcentajeComision] >= " & txt_porcentajeComision.Text.Replace(",", ".")
        End If
        If txt_porcentajeComision_bus.Text <> "" AndAlso IsNumeric(txt_porcentajeComision_bus.Text) Then
            str_filtro = str_filtro & " and [porcentajeComision] <= " & txt_porcentajeComision_bus.Text.Replace(",", ".")
        End If
        ' SelectedValue is "" when nothing is chosen, so only an explicit Yes or No restricts the
        ' rows. The value itself ("1" or "0") is written straight into the condition.
        If rbl_accesoActivo.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [accesoActivo] = " & rbl_accesoActivo.SelectedValue
        End If
        If rbl_cambiarClave.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [cambiarClave] = " & rbl_cambiarClave.SelectedValue
        End If
        If rbl_aplicaRecargo.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [aplicaRecargo] = " & rbl_aplicaRecargo.SelectedValue
        End If
        If rbl_sexo.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [sexo] = " & rbl_sexo.SelectedValue
        End If
        If rbl_habilitado.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [habilitado] = " & rbl_habilitado.SelectedValue
        End If
        If txt_identificacion.Text <> "" Then
            str_filtro = str_filtro & " and [identificacion] like '%" & txt_identificacion.Text.Replace("'", "''") & "%'"
        End If
        ' Only ticked flags add a condition. An unticked box does not filter for 0, so leaving all
        ' four unticked matches every cargo.
        If chk_esTecnico.Checked = True Then
            str_filtro &= " and [seg_cargo_esTecnico]=1"
        End If
        If chk_esComercial.Checked = True Then
            str_filtro &= " and [seg_cargo_esComercial]=1"
        End If
        If chk_esCoordinador.Checked = True Then
            str_filtro &= " and [seg_cargo_esCoordinador]=1"
        End If
        If chk_esAdmin.Checked = True Then
            str_filtro &= " and [seg_cargo_esAdministrativo]=1"
        End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' For each text box the help text from res_campoAyuda is placed inside single quotes in a call
    ''' to s_mostrarBocadillo on click and focus, and the balloon is hidden on blur and keypress.
    ''' Lookups take the text through their textoBocadillo property instead.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_usuario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_usuario") & "')"
        txt_usuario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_usuario") & "')"
        txt_usuario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_usuario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_usuario_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_usuario_codigo") & "')"
        txt_usuario_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_usuario_codigo") & "')"
        txt_usuario_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_usuario_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_perfil.textoBocadillo = samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_id_perfil")
        bus_cargo.textoBocadillo = samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_id_cargo")
        bus_grupo.textoBocadillo = samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_id_grupo")
        bus_zona.textoBocadillo = samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_id_zona")
        bus_jefeUsuario.textoBocadillo = f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_usuario_id_usuario")
        txt_nombre.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_nombre") & "')"
        txt_nombre.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_nombre") & "')"
        txt_nombre.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_nombre.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_profesion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_profesion") & "')"
        txt_profesion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_profesion") & "')"
        txt_profesion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_profesion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_email") & "')"
        txt_email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_email") & "')"
        txt_email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_direccion") & "')"
        txt_direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_direccion") & "')"
        txt_direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_telefono") & "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_telefono") & "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_costoHora.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_costohora") & "')"
        txt_costoHora.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_costohora") & "')"
        txt_costoHora.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' Setting onkeypress replaces the handler from s_inicializarControles. For the hourly
        ' cost, the decimal key handler is appended again when the separator is a comma, giving
        ' "hide; return pulsaNumero(...)".
        txt_costoHora.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_costoHora.ValidChars = ",", " return pulsaNumero(event,this.id);", "")
        txt_porcentajeComision.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_porcentajecomision") & "')"
        txt_porcentajeComision.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_porcentajecomision") & "')"
        txt_porcentajeComision.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' Overwrites the onkeypress value from s_inicializarControles with the hide call alone.
        txt_porcentajeComision.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_accesoActivo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_accesoactivo") & "')"
        rbl_accesoActivo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_accesoactivo") & "')"
        ' Radio lists get no blur or keypress hooks. Instead, hovering clears document.onmousedown
        ' and leaving restores ocultar_bocadillo.
        rbl_accesoActivo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_accesoActivo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_cambiarClave.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_cambiarclave") & "')"
        rbl_cambiarClave.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_cambiarclave") & "')"
        rbl_cambiarClave.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_cambiarClave.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_aplicaRecargo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_aplicarecargo") & "')"
        rbl_aplicaRecargo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_aplicarecargo") & "')"
        rbl_aplicaRecargo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_aplicaRecargo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_sexo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_sexo") & "')"
        rbl_sexo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_sexo") & "')"
        rbl_sexo.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_sexo.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_habilitado.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_usuario_habilitado") & "')"
        rbl_habilitado.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & f_str_textoDesdeArchivoRecurso("res_campoAyuda", "seg_usuario_habilitado") & "')"
        rbl_habilitado.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_habilitado.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_identificacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_identificacion") & "')"
        txt_identificacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & samm_web.web.f_str_textoRecurso("res_campoAyuda", "seg_usuario_identificacion") & "')"
        txt_identificacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_identificacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    ''' <summary>
    ''' Clears only the onclick and onfocus hooks and the lookups' balloon text. onblur, onkeypress
    ''' and the radio lists' mouse hooks stay as set, including the pulsaNumero call on the hourly
    ''' cost.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_usuario.Attributes("onclick") = ""
        txt_usuario.Attributes("onfocus") = ""
        txt_usuario_codigo.Attributes("onclick") = ""
        txt_usuario_codigo.Attributes("onfocus") = ""
        bus_perfil.textoBocadillo = ""
        bus_cargo.textoBocadillo = ""
        bus_grupo.textoBocadillo = ""
        bus_zona.textoBocadillo = ""
        bus_jefeUsuario.textoBocadillo = ""
        txt_nombre.Attributes("onclick") = ""
        txt_nombre.Attributes("onfocus") = ""
        txt_profesion.Attributes("onclick") = ""
        txt_profesion.Attributes("onfocus") = ""
        txt_email.Attributes("onclick") = ""
        txt_email.Attributes("onfocus") = ""
        txt_direccion.Attributes("onclick") = ""
        txt_direccion.Attributes("onfocus") = ""
        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""
        txt_costoHora.Attributes("onclick") = ""
        txt_costoHora.Attributes("onfocus") = ""
        txt_porcentajeComision.Attributes("onclick") = ""
        txt_porcentajeComision.Attributes("onfocus") = ""
        rbl_accesoActivo.Attributes("onclick") = ""
        rbl_accesoActivo.Attributes("onfocus") = ""
        rbl_cambiarClave.Attributes("onclick") = ""
        rbl_cambiarClave.Attributes("onfocus") = ""
        rbl_aplicaRecargo.Attributes("onclick") = ""
        rbl_aplicaRecargo.Attributes("onfocus") = ""
        rbl_sexo.Attributes("onclick") = ""
        rbl_sexo.Attributes("onfocus") = ""
        rbl_habilitado.Attributes("onclick") = ""
        rbl_habilitado.Attributes("onfocus") = ""
        txt_identificacion.Attributes("onclick") = ""
        txt_identificacion.Attributes("onfocus") = ""
    End Sub

    ''' <summary>
    ''' Shows the "desde" and "a" captions and the upper-bound boxes for the two numeric ranges.
    ''' Only the BUSCAR branch calls it, after clearing the fields.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        lbl_costoHora_busDesde.Text = res_controles.desde
        lbl_costoHora_busA.Text = res_controles.a
        lbl_costoHora_busDesde.Visible = True
        lbl_costoHora_busA.Visible = True
        txt_costoHora_bus.Visible = True
        lbl_porcentajeComision_busDesde.Text = res_controles.desde
        lbl_porcentajeComision_busA.Text = res_controles.a
        lbl_porcentajeComision_busDesde.Visible = True
        lbl_porcentajeComision_busA.Visible = True
        txt_porcentajeComision_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Hides the range-only controls, so in the other states the main boxes hold single values.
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
    ''' Sets validation group "form" and the required flag on cargo, perfil and zona, then rebinds
    ''' each lookup so the new settings take effect.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_cargo.a_str_grupoValidacion = "form"
        bus_cargo.a_bln_obligatorio = True
        bus_cargo.s_enlazar()
        bus_perfil.a_str_grupoValidacion = "form"
        bus_perfil.a_bln_obligatorio = True
        bus_perfil.s_enlazar()
        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True
        bus_zona.s_enlazar()
    End Sub

    ''' <summary>
    ''' Clears only the required flags and does not rebind. Of these lookups, only bus_perfil is
    ''' rebound later in the BUSCAR branch.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_cargo.a_bln_obligatorio = False
        bus_perfil.a_bln_obligatorio = False
        bus_zona.a_bln_obligatorio = False
    End Sub
#End Region

#Region "Metodos Manuales"
#End Region

End Class
End Namespace
