' Drives a web form for a tercero record that serves three purposes: creating or editing the
' record, showing it read-only, and building a search filter. On the first request Page_Load sets
' up labels, validators and client scripts, then loads the record named by the id query value
' through s_enlazar. The inherited a_enu_estadoFormulario picks the mode: s_enlazar sets it,
' s_cambiarEstadoControles styles the controls to match, and imbGuardar_Click either saves through
' s_guardarFormulario or raises a grid refresh carrying f_str_obtenerFiltro. Whether the tercero
' is only a prospect decides which fields are required, both on the server in s_cambiarEstilo and
' in the browser through the script from s_funcionJavascriptRBL.
Imports capadatos
Imports capadatos.samm_datos
Imports capadatos.Utilidades
Imports samcore
Imports samm_logica

Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports interfaces
Imports samm_logica.dominioIntegracion
Imports website.samm_web

Namespace samm_componentes
Public Partial Class controles_seg_ter_tercero_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Built from the current user and company when the control is constructed. s_guardarFormulario
    ''' uses it only to create the first sucursal of a newly inserted tercero.
    ''' </summary>
    Private t_obj_sucursal As Isucursal = Fabricasucursal.obtenerSucursal(web.f_int_usuarioActual(), web.f_str_empresaActual())
    ''' <summary>
    ''' Set by s_enlazar from the record's uid. When False, the lookups show fixed descriptive text
    ''' instead of ids, and the form is put in the read-only registro_eliminado state.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Controles Web"


#End Region

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs only on the first request, so postbacks keep the values the user typed instead of
        ' reloading them from the database.
        If Not IsPostBack Then
            s_inicializarControles()

            ' A missing id gives Nothing, which VB compares as equal to "", so nothing is loaded
            ' and the form stays empty. A present value is converted to Integer for s_enlazar.
            If Request.QueryString("id") <> "" Then
                s_enlazar(Request.QueryString("id"))
            End If
        End If
    End Sub

#Region "Eventos - Botones"

    ''' <summary>
    ''' The save button does two jobs. A new or editable record is persisted, while in search mode
    ''' the button only sends the filter to the grid.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If a_enu_estadoFormulario = enu_estadoFormulario.registro_nuevo Then
            ' s_guardarFormulario throws when saving fails, so in that case the grid event below
            ' is not raised. A NIT conflict returns without throwing, so the event is still
            ' raised.
            s_guardarFormulario()

            ' Tells the hosting page that a record was saved so it can refresh its grid. The empty
            ' argument carries no filter.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.registro_busqueda Then
            ' Passes the SQL-style condition built from the filled-in fields as the command
            ' argument for the grid to apply.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub
#End Region

#Region "Eventos - Otros"

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Adds or removes the client-side help balloons on every field, following the checkbox.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Protected Sub rbl_esProspecto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_esProspecto.SelectedIndexChanged
        ' Fires on the server because s_inicializarControles turns on AutoPostBack for this list.
        ' It recalculates which fields are required for a prospect.
        s_cambiarEstilo()
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Runs once per page view, before any record is bound. It sets the captions, the client
    ''' onChange scripts, the NIT pattern validator, the quotation subtype lookup and the price-list
    ''' lookup.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_tercero.Text = Resources.res_metadata.ter_tercero_tercero
        lbl_tercero_codigo.Text = Resources.res_metadata.ter_tercero_tercero_codigo
        lbl_id_zona.Text = Resources.res_metadata.ter_tercero_id_zona
        ' This caption and the esProspecto caption are read by key through
        ' f_str_textoDesdeArchivoRecurso, not through the typed resource properties used for the
        ' other captions.
        lbl_id_sector.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_id_sector")
        lbl_id_estadoTercero.Text = Resources.res_metadata.ter_tercero_id_estadotercero
        lbl_id_naturalezaTercero.Text = Resources.res_metadata.ter_tercero_id_naturalezatercero
        lbl_tercero_nit.Text = Resources.res_metadata.ter_tercero_tercero_nit
        lbl_direccion.Text = Resources.res_metadata.ter_tercero_direccion
        lbl_contacto.Text = Resources.res_metadata.ter_tercero_contacto
        lbl_telefono.Text = Resources.res_metadata.ter_tercero_telefono
        lbl_fax.Text = Resources.res_metadata.ter_tercero_fax
        lbl_email.Text = Resources.res_metadata.ter_tercero_email
        lbl_website.Text = Resources.res_metadata.ter_tercero_website
        lbl_representante.Text = Resources.res_metadata.ter_tercero_representante
        lbl_notas.Text = Resources.res_metadata.ter_tercero_notas
        lbl_tercero_nombreCorto.Text = Resources.res_metadata.ter_tercero_tercero_nombrecorto
        lbl_esCliente.Text = Resources.res_metadata.ter_tercero_escliente
        lbl_esProveedor.Text = Resources.res_metadata.ter_tercero_esproveedor
        lbl_esTransportador.Text = Resources.res_metadata.ter_tercero_estransportador
        lbl_esFabricante.Text = Resources.res_metadata.ter_tercero_esfabricante
        lbl_esEmpresaPropia.Text = Resources.res_metadata.ter_tercero_esempresapropia
        lbl_clasificacion.Text = Resources.res_metadata.ter_tercero_clasificacion

        'metadata_personalizada
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
        lbl_esProspecto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_esProspecto")
        ' Every type radio list gets the same client call, so changing any of them re-evaluates
        ' the required fields in the browser without a postback.
        rbl_esCliente.Attributes("onChange") = s_funcionJavascriptRBL()
        rbl_esProveedor.Attributes("onChange") = s_funcionJavascriptRBL()
        rbl_esTransportador.Attributes("onChange") = s_funcionJavascriptRBL()
        rbl_esFabricante.Attributes("onChange") = s_funcionJavascriptRBL()
        rbl_esFabricante.Attributes("onChange") = s_funcionJavascriptRBL()
        rbl_esProspecto.Attributes("onChange") = s_funcionJavascriptRBL()

        ' The NIT format comes from a company-level general parameter. When the parameter is
        ' empty, the regular expression validator is switched off so that any NIT passes the
        ' format check.
        Dim str_patronNitTercero As String = Aplicacion.f_str_parametroGeneral(enu_config.validacionNIT.ToString(), "general", web.f_str_empresaActual("gen_config"))
        If str_patronNitTercero <> "" Then
            rev_nit.ValidationExpression = str_patronNitTercero
            rev_nit.ErrorMessage = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "nitInvalido")
        Else
            rev_nit.Enabled = False
        End If

        ' Caption for the row that offers creating a follow-up quotation for a new prospect.
        lbl_crearCotizacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "seguimiento")

        ' Limits the subtype lookup to quotation subtypes that appear as destinations of a
        ' document flow whose origin subtype and origin state are both 0.
        bus_subtipoCotizacion.a_str_filtros = "id in (select id_subtipoDocumento_destino from doc_flujoDocumento where id_subtipoDocumento_origen=0 and id_estadoTipoDocumento_origen=0) and id_tipoDocumento=" & enu_tipoDocumento.cotizacion
        ' Needed so rbl_esProspecto_SelectedIndexChanged runs on the server as well as in the
        ' client script.
        rbl_esProspecto.AutoPostBack = True
        tr_crearDocumento.Visible = True 'hay que hacerlo visible porque primero deben aparacer los controles y luego ocultarlos desde codigo
        ' The row is rendered but hidden with CSS. The client script and s_seleccionarProspecto
        ' can then show it by changing the style, which would not be possible if Visible were
        ' False.
        tr_crearDocumento.Attributes("style") = "display:none"
        'Lista de precios en Terceros
        lbl_listaprecios.Text = Resources.res_metadata.ter_tercero_id_listaprecio
        ' Fills the price-list lookup with its options so s_enlazar can later preselect the
        ' tercero's lists.
        bus_listaprecios.s_enlazar()
        '-----------------------------------------------
    End Sub

    ''' <summary>
    ''' The base implementation runs first, then each form state applies its own CSS classes and
    ''' required flags. The "_blo" classes mark read-only, "_bus" marks search and the plain classes
    ''' mark editing.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Read-only presentation, used for records the user may not edit. The lookups lose their
        ' required flags so they cannot block anything.
        If a_enu_estadoFormulario = enu_estadoFormulario.registro_eliminado Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_tercero.CssClass = "txt_formulario_blo"
            txt_tercero_codigo.CssClass = "txt_formulario_blo"
            bus_zona.CssClass = "_blo"
            bus_sector.CssClass = "_blo"
            bus_estadoTercero.CssClass = "_blo"
            bus_naturalezaTercero.CssClass = "_blo"
            txt_tercero_nit.CssClass = "txt_formulario_blo"
            txt_direccion.CssClass = "txt_formulario_blo"
            txt_contacto.CssClass = "txt_formulario_blo"
            txt_telefono.CssClass = "txt_formulario_blo"
            txt_fax.CssClass = "txt_formulario_blo"
            txt_email.CssClass = "txt_formulario_blo"
            txt_website.CssClass = "txt_formulario_blo"
            txt_representante.CssClass = "txt_formulario_blo"
            txt_notas.CssClass = "txt_formulario_blo"
            txt_tercero_nombreCorto.CssClass = "txt_formulario_blo"
            rbl_esCliente.CssClass = "rbl_blo"
            rbl_esProveedor.CssClass = "rbl_blo"
            rbl_esTransportador.CssClass = "rbl_blo"
            rbl_esFabricante.CssClass = "rbl_blo"
            rbl_esEmpresaPropia.CssClass = "rbl_blo"
            txt_clasificacion.CssClass = "txt_formulario_blo"
            rbl_esProspecto.CssClass = "rbl_blo"
            'Lista de precios
            bus_listaprecios.CssClass = "_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.registro_busqueda Then
            ' Clears the fields first, so values from a previously shown record do not become
            ' filter criteria in f_str_obtenerFiltro.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_tercero.CssClass = "txt_formulario_bus"
            txt_tercero_codigo.CssClass = "txt_formulario_bus"
            bus_zona.CssClass = "_bus"
            bus_sector.CssClass = "_bus"
            bus_estadoTercero.CssClass = "_bus"
            bus_naturalezaTercero.CssClass = "_bus"
            txt_tercero_nit.CssClass = "txt_formulario_bus"
            txt_direccion.CssClass = "txt_formulario_bus"
            txt_contacto.CssClass = "txt_formulario_bus"
            txt_telefono.CssClass = "txt_formulario_bus"
            txt_fax.CssClass = "txt_formulario_bus"
            txt_email.CssClass = "txt_formulario_bus"
            txt_website.CssClass = "txt_formulario_bus"
            txt_representante.CssClass = "txt_formulario_bus"
            txt_notas.CssClass = "txt_formulario_bus"
            txt_tercero_nombreCorto.CssClass = "txt_formulario_bus"
            rbl_esCliente.CssClass = "rbl_bus"
            rbl_esProveedor.CssClass = "rbl_bus"
            rbl_esTransportador.CssClass = "rbl_bus"
            rbl_esFabricante.CssClass = "rbl_bus"
            rbl_esEmpresaPropia.CssClass = "rbl_bus"
            txt_clasificacion.CssClass = "txt_formulario_bus"
            rbl_esProspecto.CssClass = "rbl_bus"
            bus_listaprecios.CssClass = "_bus"
            '--------------------------------------------
        End If

        ' Used both for a new record and for an existing one the user may edit, because s_enlazar
        ' puts an editable record in this same state.
        If a_enu_estadoFormulario = enu_estadoFormulario.registro_nuevo Then
            s_ocultarControlesBusqueda()
            ' Marks zona, estadoTercero and naturalezaTercero as required before s_cambiarEstilo
            ' below. The order matters because s_cambiarEstilo can then relax these flags for a
            ' prospect.
            s_controlesEdicion()

            txt_tercero.CssClass = "txt_formulario"
            txt_tercero_codigo.CssClass = "txt_formulario"
            bus_zona.CssClass = ""
            bus_sector.CssClass = ""
            bus_estadoTercero.CssClass = ""
            bus_naturalezaTercero.CssClass = ""
            txt_tercero_nit.CssClass = "txt_formulario"
            txt_direccion.CssClass = "txt_formulario"
            txt_contacto.CssClass = "txt_formulario"
            txt_telefono.CssClass = "txt_formulario"
            txt_fax.CssClass = "txt_formulario"
            txt_email.CssClass = "txt_formulario"
            txt_website.CssClass = "txt_formulario"
            txt_representante.CssClass = "txt_formulario"
            txt_notas.CssClass = "txt_formulario"
            txt_tercero_nombreCorto.CssClass = "txt_formulario"
            rbl_esCliente.CssClass = "rbl"
            rbl_esProveedor.CssClass = "rbl"
            rbl_esTransportador.CssClass = "rbl"
            rbl_esFabricante.CssClass = "rbl"
            rbl_esEmpresaPropia.CssClass = "rbl"
            txt_clasificacion.CssClass = "txt_formulario"
            rbl_esProspecto.CssClass = "rbl"
            bus_listaprecios.CssClass = ""
            ' Must come after the required flags above so the prospect rule has the last word.
            s_cambiarEstilo()

        End If
    End Sub

    ''' <summary>
    ''' Resets every search or edit field, including the radio lists, so that none of them adds a
    ''' condition in f_str_obtenerFiltro.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_tercero.Text = ""
        txt_tercero_codigo.Text = ""
        bus_zona.s_limpiar()
        ' The sector lookup is reset by setting its value to 0 instead of calling s_limpiar like
        ' the other lookups.
        bus_sector.ValorSeleccionado = 0
        bus_estadoTercero.s_limpiar()
        bus_naturalezaTercero.s_limpiar()
        txt_tercero_nit.Text = ""
        txt_direccion.Text = ""
        txt_contacto.Text = ""
        txt_telefono.Text = ""
        txt_fax.Text = ""
        txt_email.Text = ""
        txt_website.Text = ""
        txt_representante.Text = ""
        txt_notas.Texto = ""
        txt_tercero_nombreCorto.Text = ""
        ' Nothing removes the selection, leaving SelectedValue empty. Save then keeps the stored
        ' flag, and the filter skips the column.
        rbl_esCliente.SelectedValue = Nothing
        rbl_esProveedor.SelectedValue = Nothing
        rbl_esTransportador.SelectedValue = Nothing
        rbl_esFabricante.SelectedValue = Nothing

        rbl_esEmpresaPropia.SelectedValue = Nothing
        rbl_esProspecto.SelectedValue = Nothing
        txt_clasificacion.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Uses the rendered client id because the control is nested inside naming containers.
        SetFocus(txt_tercero.ClientID)
    End Sub

    ''' <summary>
    ''' Ids of 0 or less are ignored. Otherwise the record is loaded, its id and uid are stored in
    ''' inherited state, and every field is filled. The form state is then chosen from editability
    ''' and the user's permissions. Sectors and price lists can have several values each, so they
    ''' are read from their link tables and passed to the lookups as comma-separated id lists.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        If p_int_idRegistro > 0 Then
            Dim l_obj_tercero As New ter_tercero(p_int_idRegistro, web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid, not the numeric id, is what f_bol_registroEditable checks for this table.
            a_str_uid = l_obj_tercero.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "ter_tercero")

            If Not m_bol_registroEditable Then
                ' The descriptive texts for zona, estado and naturaleza are fetched only for
                ' read-only display, where the lookups show text instead of a selectable id.
                l_obj_tercero.f_str_enlazarAuxiliares()
            End If

            txt_tercero.Text = l_obj_tercero.a_str_tercero
            txt_tercero_codigo.Text = l_obj_tercero.a_str_tercero_codigo
            If m_bol_registroEditable Then
                bus_zona.ValorSeleccionado = l_obj_tercero.a_int_id_zona
                ' Clearing the fixed text lets the lookup show the selected id as a normal
                ' editable choice.
                bus_zona.a_str_texto = ""
            Else
                bus_zona.a_str_texto = l_obj_tercero.a_str_zona_aux
            End If

            'Terceros con sectores
            bus_sector.ValorSeleccionado = Miscelanea.f_str_campoToComas(ter_tercero_sector.f_dttter_tercero_sectores("active=1 and id_tercero=" & l_obj_tercero.a_int_id, "", "id_sector", web.f_str_empresaActual("ter_tercero")), "id_sector", ",")

            If m_bol_registroEditable Then
                bus_estadoTercero.ValorSeleccionado = l_obj_tercero.a_int_id_estadoTercero
                bus_estadoTercero.a_str_texto = ""
            Else
                bus_estadoTercero.a_str_texto = l_obj_tercero.a_str_estadoTercero_aux
            End If
            If m_bol_registroEditable Then
                bus_naturalezaTercero.ValorSeleccionado = l_obj_tercero.a_int_id_naturalezaTercero
                bus_naturalezaTercero.a_str_texto = ""
            Else
                bus_naturalezaTercero.a_str_texto = l_obj_tercero.a_str_naturalezaTercero_aux
            End If

            txt_tercero_nit.Text = l_obj_tercero.a_str_tercero_nit
            txt_direccion.Text = l_obj_tercero.a_str_direccion
            txt_contacto.Text = l_obj_tercero.a_str_contacto
            txt_telefono.Text = l_obj_tercero.a_str_telefono
            txt_fax.Text = l_obj_tercero.a_str_fax
            txt_email.Text = l_obj_tercero.a_str_email
            txt_website.Text = l_obj_tercero.a_str_website
            txt_representante.Text = l_obj_tercero.a_str_representante
            txt_notas.Texto = l_obj_tercero.a_str_notas
            txt_tercero_nombreCorto.Text = l_obj_tercero.a_str_tercero_nombreCorto

            ' Each stored Boolean becomes the "1" or "0" item of its radio list. A False value
            ' selects "0", so the list is never left empty after binding.
            If l_obj_tercero.a_bol_esCliente = True Then
                rbl_esCliente.SelectedValue = 1
            Else
                rbl_esCliente.SelectedValue = 0
            End If

            If l_obj_tercero.a_bol_esProveedor = True Then
                rbl_esProveedor.SelectedValue = 1
            Else
                rbl_esProveedor.SelectedValue = 0
            End If

            If l_obj_tercero.a_bol_esTransportador = True Then
                rbl_esTransportador.SelectedValue = 1
            Else
                rbl_esTransportador.SelectedValue = 0
            End If

            If l_obj_tercero.a_bol_esFabricante = True Then
                rbl_esFabricante.SelectedValue = 1
            Else
                rbl_esFabricante.SelectedValue = 0
            End If

            If l_obj_tercero.a_bol_esEmpresaPropia = True Then
                rbl_esEmpresaPropia.SelectedValue = 1
            Else
                rbl_esEmpresaPropia.SelectedValue = 0
            End If

            If l_obj_tercero.a_bol_esProspecto = True Then
                rbl_esProspecto.SelectedValue = 1
            Else
                rbl_esProspecto.SelectedValue = 0
            End If

            txt_clasificacion.Text = l_obj_tercero.a_str_clasificacion
            'Lista de precios------------------------------------------------------------

            bus_listaprecios.ValorSeleccionado = Miscelanea.f_str_campoToComas(ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in (" & l_obj_tercero.a_int_id & ")", "", "", ""), "id_listaprecio", ",")
            '----------------------------------------------------
            If m_bol_registroEditable Then
                ' Because an id above 0 was stored at the start of this method, an editable record
                ' becomes editable here only when the user has edit permission. Without that
                ' permission it falls to the read-only state.
                If a_int_idRegistroSeleccionado = 0 And a_bln_puedeCrear = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.registro_nuevo
                ElseIf a_int_idRegistroSeleccionado > 0 And a_bln_puedeEditar = True Then
                    a_enu_estadoFormulario = enu_estadoFormulario.registro_nuevo
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.registro_eliminado
                End If
            Else
                ' A record that the editability check rejects is always shown read-only, whatever
                ' the user's permissions.
                a_enu_estadoFormulario = enu_estadoFormulario.registro_eliminado
            End If

        End If
    End Sub

    ''' <summary>
    ''' Saves the form. For a new record it inserts the tercero and then adds its dependent data:
    ''' contact, optional client contact, first sucursal with its contact link, price lists,
    ''' duplicated intermediate rows, sectors and possibly a quotation. For an existing record only
    ''' the price lists and the tercero row are written. Any non-empty reply string left at the end
    ''' becomes an exception, and success closes the window or notifies the opener.
    ''' </summary>
    Public Sub s_guardarFormulario()
        lbl_mensaje.Text = ""
        Dim str_respuesta As String = ""
        Dim int_idTercero As Integer = 0

        ' An empty NIT skips the uniqueness check. Otherwise f_str_nitExistente receives the
        ' current id, and any non-empty reply stops the save, shows the reply in lbl_mensaje and
        ' returns without throwing.
        If Not txt_tercero_nit.Text.Equals("") Then
            str_respuesta = Tercero.f_str_nitExistente(a_int_idRegistroSeleccionado, txt_tercero_nit.Text, web.f_str_empresaActual("ter_tercero"))

            If str_respuesta <> "" Then
                lbl_mensaje.Text = Resources.res_mensajes.nitInvalido & ": " & str_respuesta
                Exit Sub
            End If
        End If

        ' With a selected id of 0 this is a new, unsaved object whose a_int_id is 0.
        Dim l_obj_tercero As New ter_tercero(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Dim bol_registroNuevo As Boolean = False
        ' Captured before the insert because afterwards a_int_id holds the new id, which is how
        ' the id comparison below detects a new record.
        If l_obj_tercero.a_int_id = 0 Then bol_registroNuevo = True
        l_obj_tercero.a_str_tercero = txt_tercero.Text
        l_obj_tercero.a_str_tercero_codigo = txt_tercero_codigo.Text
        ' -1 means nothing was picked in the lookup. The field then keeps the value loaded from
        ' the database instead of being overwritten.
        If bus_zona.ValorSeleccionado <> -1 Then l_obj_tercero.a_int_id_zona = bus_zona.ValorSeleccionado
        If bus_estadoTercero.ValorSeleccionado <> -1 Then l_obj_tercero.a_int_id_estadoTercero = bus_estadoTercero.ValorSeleccionado
        If bus_naturalezaTercero.ValorSeleccionado <> -1 Then l_obj_tercero.a_int_id_naturalezaTercero = bus_naturalezaTercero.ValorSeleccionado
        l_obj_tercero.a_str_tercero_nit = txt_tercero_nit.Text
        l_obj_tercero.a_str_direccion = txt_direccion.Text
        l_obj_tercero.a_str_contacto = txt_contacto.Text
        l_obj_tercero.a_str_telefono = txt_telefono.Text
        l_obj_tercero.a_str_fax = txt_fax.Text
        l_obj_tercero.a_str_email = txt_email.Text
        l_obj_tercero.a_str_website = txt_website.Text
        l_obj_tercero.a_str_representante = txt_representante.Text
        l_obj_tercero.a_str_notas = txt_notas.Texto
        l_obj_tercero.a_str_tercero_nombreCorto = txt_tercero_nombreCorto.Text

        ' An unselected list compares equal to Nothing and keeps the stored flag. A selection of
        ' "1" or "0" is converted by VB to True or False.
        If rbl_esCliente.SelectedValue <> Nothing Then l_obj_tercero.a_bol_esCliente = rbl_esCliente.SelectedValue
        If rbl_esProveedor.SelectedValue <> Nothing Then l_obj_tercero.a_bol_esProveedor = rbl_esProveedor.SelectedValue
        If rbl_esTransportador.SelectedValue <> Nothing Then l_obj_tercero.a_bol_esTransportador = rbl_esTransportador.SelectedValue
        If rbl_esFabricante.SelectedValue <> Nothing Then l_obj_tercero.a_bol_esFabricante = rbl_esFabricante.SelectedValue
        If rbl_esEmpresaPropia.SelectedValue <> Nothing Then l_obj_tercero.a_bol_esEmpresaPropia = rbl_esEmpresaPropia.SelectedValue
        If rbl_esProspecto.SelectedValue <> Nothing Then l_obj_tercero.a_bol_esProspecto = rbl_esProspecto.SelectedValue

        l_obj_tercero.a_str_clasificacion = txt_clasificacion.Text

        If a_int_idRegistroSeleccionado = 0 Then       'Registro nuevo
            str_respuesta = l_obj_tercero.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            ' A contact is created only when the insert reported no error and a contact name was
            ' typed.
            If str_respuesta = "" And txt_contacto.Text <> "" Then
                str_respuesta = New Tercero().f_str_asignarcontactoAtercero(l_obj_tercero, web.f_int_usuarioActual(), web.f_str_empresaActual(), web.f_str_licencia(True))

                ' On success the reply carries an id after a "|". For example, ok_insert|42 gives
                ' 42, which is later passed to asignarContacto as the contact id. The reply is
                ' then cleared so the steps below continue.
                If str_respuesta.Contains(respuesta.ok_insert.ToString()) Then
                    Dim str_respuesta1() As String = str_respuesta.Split("|")
                    int_idTercero = str_respuesta1(1)
                    str_respuesta = ""
                End If
            End If
            ' When the form was opened to duplicate another record, rows in the intermediate
            ' tables are copied from a_int_idRegistroDuplicar to the new tercero id. This runs
            ' whether or not the contact step succeeded.
            If a_enu_estadoFormulario = enu_estadoFormulario.registro_duplicado Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("ter_tercero", a_int_idRegistroDuplicar, l_obj_tercero.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("ter_tercero"), web.f_str_licencia(True))
            End If

            'crea el contacto y la sucursal del tercero
            If str_respuesta = "" Then
                ' The extra client contact is created only when the company's CotClientesAsociados
                ' parameter in the documentos section is exactly "1".
                If str_respuesta = "" AndAlso Aplicacion.f_str_parametroGeneral(samm_logica.enu_config.CotClientesAsociados.ToString, "documentos", web.f_str_empresaActual("gen_config")) = "1" Then
                    str_respuesta = samm_logica.Tercero.f_str_crearContactoParaCliente(l_obj_tercero, New seg_usuario(web.f_int_usuarioActual()), Nothing)
                End If

                If str_respuesta = "" Then
                    ' The first sucursal gets the tercero's name, zona and estado. Its code is the
                    ' NIT with "-1" appended, so NIT 900123 gives "900123-1". The contact fields
                    ' are copied from the form.
                    str_respuesta = t_obj_sucursal.f_str_sucursal(0, 0, l_obj_tercero.a_int_id, bus_zona.ValorSeleccionado, 0,
                                              bus_estadoTercero.ValorSeleccionado, l_obj_tercero.a_str_tercero, l_obj_tercero.a_str_tercero_nit & "-" & 1,
                                              txt_contacto.Text, txt_telefono.Text, txt_fax.Text, txt_email.Text, txt_direccion.Text)

                    'asignar el contacto a la nueva sucursal
                    If str_respuesta.Contains(respuesta.ok_insert.ToString()) Then
                        If txt_contacto.Text <> "" Then
                            ' The second "|" part of the reply is the new sucursal id. It is
                            ' converted implicitly to Integer when passed to asignarContacto.
                            Dim str_id_sucursal As String = str_respuesta
                            str_id_sucursal = str_id_sucursal.Split("|")(1)
                            asignarContacto(str_id_sucursal, int_idTercero)
                        End If
                        str_respuesta = ""
                    End If
                End If 'crea el contacto y la sucursal
            End If
            'Lista de precios ------------------------------------------------------------------
            If l_obj_tercero.a_int_id > 0 Then
                ' Writes the selected price lists for the new tercero. Its reply replaces
                ' str_respuesta, so it is the reply that the final error check sees.
                str_respuesta = New Tercero().f_str_asignarListasTercero(l_obj_tercero.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual(), web.f_str_licencia(True))
            End If
            '------------------------------------------------------------------------------
        Else    'Registro Editar
            'Lista de precios -------------------------------------------
            If l_obj_tercero.a_int_id > 0 Then
                ' On edit the price lists are written first. The update below then reassigns
                ' str_respuesta, so the final check sees the update's reply.
                str_respuesta = New Tercero().f_str_asignarListasTercero(l_obj_tercero.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual(), web.f_str_licencia(True))
            End If
            '-------------------------------------------------------
            str_respuesta = l_obj_tercero.f_strActualizar()
        End If

        'Si es prospecto crea un documento de cotizacion
        If (bol_registroNuevo = True AndAlso rbl_esProspecto.SelectedValue = 1) And str_respuesta = "" Then
            Dim int_idDocumento As Integer = 0
            ' The quotation is created only for a newly inserted prospect. It uses the subtype
            ' picked in the lookup that s_seleccionarProspecto shows for prospects.
            int_idDocumento = Tercero.f_str_crearDocumento(l_obj_tercero, bus_subtipoCotizacion.ValorSeleccionado, web.f_int_usuarioActual(), web.f_str_licencia(True), web.f_str_empresaActual())
            If int_idDocumento > 0 Then
                ' Opens the new quotation in a new browser window once the page loads. Nothing is
                ' opened when the returned id is 0 or lower.
                System.Web.UI.ScriptManager.RegisterStartupScript(Page, Page.GetType(), "documentoProspecto", "window.open('" & web.f_str_sitioWeb() & "/forms/doc/doc_documento_cotizacion.aspx?id=" & int_idDocumento & "','_blank','');", True)
            End If
        End If

        If str_respuesta <> "" Then
            ' The caller sees the failure as an exception whose message is errorGuardar followed
            ' by the reply text.
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_respuesta)
        Else
            ' The ids differ only after an insert, for example a selected id of 0 and a new
            ' a_int_id of 57. Editing keeps them equal.
            If a_int_idRegistroSeleccionado <> l_obj_tercero.a_int_id Then
                a_int_idRegistroSeleccionado = l_obj_tercero.a_int_id

                If Request.QueryString("nx") <> "" Then
                    ' When the form was opened from another window with an nx value, the opener
                    ' receives the new id and the name of the search function to rerun,
                    ' s_busquedaAvanzada_ followed by the encoded nx value. The popup then closes
                    ' itself.
                    CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()")
                Else
                    CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.close();")
                End If

                ' Sector links are written only in this branch, that is, when the id changed
                ' during this save. The comma list from the lookup is converted to a list of ids
                ' first.
                If str_respuesta = "" And bus_sector.ValorSeleccionado <> "" Then
                    'Terceros con sectores
                    str_respuesta = New ter_tercero_sector(web.f_int_usuarioActual).f_str_actualizarXtercero(Miscelanea.f_intV_crearLista(bus_sector.ValorSeleccionado), l_obj_tercero.a_int_id, web.f_str_empresaActual("ter_tercero"), web.f_str_licencia(True))
                End If

                ' Reapplies styling and required flags now that the form holds the new id.
                s_cambiarEstadoControles()
            Else
                If str_respuesta = "" Then
                    ' An edited record also notifies the opener, sending its unchanged id, or
                    ' closes the window.
                    If Request.QueryString("nx") <> "" Then
                        CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()")
                    Else
                        CType(Page.Master, MasterPage).s_aplicarScript(Me, "window.close();")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so that each filled field can simply append an " and ..." clause. Text
    ''' fields match anywhere through LIKE with surrounding %, lookups at -1 and empty radio lists
    ''' add nothing, and the other fields are compared with =. For example, name ACME with esCliente
    ''' 1 gives 1=1 and [tercero] like '%ACME%' and [esCliente] = 1.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        ' Quotes in typed text are doubled by f_str_escaparFiltro, so that a name such as O'Neil
        ' becomes like '%O''Neil%'.
        If txt_tercero.Text <> "" Then str_filtro &= " and [tercero] like '%" & f_str_escaparFiltro(txt_tercero.Text) & "%'"
        If txt_tercero_codigo.Text <> "" Then str_filtro &= " and [tercero_codigo] like '%" & f_str_escaparFiltro(txt_tercero_codigo.Text) & "%'"
        ' The lookup values are appended as numbers without quotes.
        If bus_zona.ValorSeleccionado <> -1 Then str_filtro &= " and [id_zona] =" & bus_zona.ValorSeleccionado
        If bus_estadoTercero.ValorSeleccionado <> -1 Then str_filtro &= " and [id_estadoTercero] =" & bus_estadoTercero.ValorSeleccionado
        If bus_naturalezaTercero.ValorSeleccionado <> -1 Then str_filtro &= " and [id_naturalezaTercero] =" & bus_naturalezaTercero.ValorSeleccionado
        If txt_tercero_nit.Text <> "" Then str_filtro &= " and [tercero_nit] like '%" & f_str_escaparFiltro(txt_tercero_nit.Text) & "%'"
        If txt_direccion.Text <> "" Then str_filtro &= " and [direccion] like '%" & f_str_escaparFiltro(txt_direccion.Text) & "%'"
        If txt_contacto.Text <> "" Then str_filtro &= " and [contacto] like '%" & f_str_escaparFiltro(txt_contacto.Text) & "%'"
        If txt_telefono.Text <> "" Then str_filtro &= " and [telefono] like '%" & f_str_escaparFiltro(txt_telefono.Text) & "%'"
        If txt_fax.Text <> "" Then str_filtro &= " and [fax] like '%" & f_str_escaparFiltro(txt_fax.Text) & "%'"
        If txt_email.Text <> "" Then str_filtro &= " and [email] like '%" & f_str_escaparFiltro(txt_email.Text) & "%'"
        If txt_website.Text <> "" Then str_filtro &= " and [website] like '%" & f_str_escaparFiltro(txt_website.Text) & "%'"
        If txt_representante.Text <> "" Then str_filtro &= " and [representante] like '%" & f_str_escaparFiltro(txt_representante.Text) & "%'"
        If txt_notas.Texto <> "" Then str_filtro &= " and [notas] like '%" & f_str_escaparFiltro(txt_notas.Texto) & "%'"
        If txt_tercero_nombreCorto.Text <> "" Then str_filtro &= " and [tercero_nombreCorto] like '%" & f_str_escaparFiltro(txt_tercero_nombreCorto.Text) & "%'"
        ' SelectedValue is "1" or "0" once something is chosen, so the comparison is numeric.
        If rbl_esCliente.SelectedValue <> "" Then str_filtro &= " and [esCliente] = " & rbl_esCliente.SelectedValue
        If rbl_esProveedor.SelectedValue <> "" Then str_filtro &= " and [esProveedor] = " & rbl_esProveedor.SelectedValue
        If rbl_esTransportador.SelectedValue <> "" Then str_filtro &= " and [esTransportador] = " & rbl_esTransportador.SelectedValue
        If rbl_esFabricante.SelectedValue <> "" Then str_filtro &= " and [esFabricante] = " & rbl_esFabricante.SelectedValue
        If rbl_esEmpresaPropia.SelectedValue <> "" Then str_filtro &= " and [esEmpresaPropia] = " & rbl_esEmpresaPropia.SelectedValue
        If rbl_esProspecto.SelectedValue <> "" Then str_filtro &= " and [esProspecto] = " & rbl_esProspecto.SelectedValue
        If txt_clasificacion.Text <> "" Then str_filtro &= " and [clasificacion] like '%" & f_str_escaparFiltro(txt_clasificacion.Text) & "%'"

        Return str_filtro
    End Function

    Private Function f_str_escaparFiltro(ByVal p_str_valor As String) As String
        ' Doubles each single quote so the value stays inside its quoted literal in the filter
        ' string.
        Return Replace(p_str_valor, "'", "''")
    End Function

    ''' <summary>
    ''' Each text box shows its help text in the shared balloon on click or focus, and hides it on
    ''' blur or key press. Lookups and the notes control take the text through their own property.
    ''' The radio lists switch document.onmousedown on mouseover and mouseout so that clicking
    ''' inside a list does not close its balloon.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_tercero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero & "')"
        txt_tercero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero & "')"
        txt_tercero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tercero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_tercero_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_codigo & "')"
        txt_tercero_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_codigo & "')"
        txt_tercero_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tercero_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_zona.textoBocadillo = Resources.res_campoAyuda.ter_tercero_id_zona
        bus_estadoTercero.textoBocadillo = Resources.res_campoAyuda.ter_tercero_id_estadotercero
        bus_naturalezaTercero.textoBocadillo = Resources.res_campoAyuda.ter_tercero_id_naturalezatercero
        txt_tercero_nit.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_nit & "')"
        txt_tercero_nit.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_nit & "')"
        txt_tercero_nit.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tercero_nit.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_direccion & "')"
        txt_direccion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_direccion & "')"
        txt_direccion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_direccion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_contacto & "')"
        txt_contacto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_contacto & "')"
        txt_contacto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_contacto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_telefono & "')"
        txt_telefono.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_telefono & "')"
        txt_telefono.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_telefono.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_fax & "')"
        txt_fax.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_fax & "')"
        txt_fax.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_fax.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_email & "')"
        txt_email.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_email & "')"
        txt_email.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_email.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_website.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_website & "')"
        txt_website.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_website & "')"
        txt_website.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_website.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_representante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_representante & "')"
        txt_representante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_representante & "')"
        txt_representante.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_representante.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_notas.TextoBocadillo = Resources.res_campoAyuda.ter_tercero_notas
        txt_tercero_nombreCorto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_nombrecorto & "')"
        txt_tercero_nombreCorto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_nombrecorto & "')"
        txt_tercero_nombreCorto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tercero_nombreCorto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esCliente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_escliente & "')"
        rbl_esCliente.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_escliente & "')"
        rbl_esCliente.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esCliente.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_esProveedor.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esproveedor & "')"
        rbl_esProveedor.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esproveedor & "')"
        rbl_esProveedor.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esProveedor.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_esTransportador.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_estransportador & "')"
        rbl_esTransportador.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_estransportador & "')"
        rbl_esTransportador.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esTransportador.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_esFabricante.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esfabricante & "')"
        rbl_esFabricante.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esfabricante & "')"
        rbl_esFabricante.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esFabricante.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        rbl_esEmpresaPropia.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esempresapropia & "')"
        rbl_esEmpresaPropia.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esempresapropia & "')"
        rbl_esEmpresaPropia.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esEmpresaPropia.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        txt_clasificacion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_clasificacion & "')"
        txt_clasificacion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_clasificacion & "')"
        txt_clasificacion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_clasificacion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esProspecto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esprospecto & "')"
        rbl_esProspecto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_esprospecto & "')"
        rbl_esProspecto.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esProspecto.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
    End Sub

    ''' <summary>
    ''' Clears only the onclick and onfocus handlers and the lookup balloon texts. The hide handlers
    ''' and the mouseover and mouseout scripts stay, and those only hide the balloon.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_tercero.Attributes("onclick") = ""
        txt_tercero.Attributes("onfocus") = ""
        txt_tercero_codigo.Attributes("onclick") = ""
        txt_tercero_codigo.Attributes("onfocus") = ""
        bus_zona.textoBocadillo = ""
        bus_estadoTercero.textoBocadillo = ""
        bus_naturalezaTercero.textoBocadillo = ""
        txt_tercero_nit.Attributes("onclick") = ""
        txt_tercero_nit.Attributes("onfocus") = ""
        txt_direccion.Attributes("onclick") = ""
        txt_direccion.Attributes("onfocus") = ""
        txt_contacto.Attributes("onclick") = ""
        txt_contacto.Attributes("onfocus") = ""
        txt_telefono.Attributes("onclick") = ""
        txt_telefono.Attributes("onfocus") = ""
        txt_fax.Attributes("onclick") = ""
        txt_fax.Attributes("onfocus") = ""
        txt_email.Attributes("onclick") = ""
        txt_email.Attributes("onfocus") = ""
        txt_website.Attributes("onclick") = ""
        txt_website.Attributes("onfocus") = ""
        txt_representante.Attributes("onclick") = ""
        txt_representante.Attributes("onfocus") = ""
        txt_notas.TextoBocadillo = ""
        txt_tercero_nombreCorto.Attributes("onclick") = ""
        txt_tercero_nombreCorto.Attributes("onfocus") = ""
        rbl_esCliente.Attributes("onclick") = ""
        rbl_esCliente.Attributes("onfocus") = ""
        rbl_esProveedor.Attributes("onclick") = ""
        rbl_esProveedor.Attributes("onfocus") = ""

        rbl_esTransportador.Attributes("onclick") = ""
        rbl_esTransportador.Attributes("onfocus") = ""
        rbl_esFabricante.Attributes("onclick") = ""
        rbl_esFabricante.Attributes("onfocus") = ""
        rbl_esEmpresaPropia.Attributes("onclick") = ""
        rbl_esEmpresaPropia.Attributes("onfocus") = ""
        txt_clasificacion.Attributes("onclick") = ""
        txt_clasificacion.Attributes("onfocus") = ""
        rbl_esProspecto.Attributes("onclick") = ""
        rbl_esProspecto.Attributes("onfocus") = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

    Private Sub s_controlesEdicion()
        ' Puts the three lookups in the "form" validation group and marks them required.
        ' s_quitarPropiedadesEdicion later clears only the required flags.
        bus_zona.a_str_grupoValidacion = "form"
        bus_zona.a_bln_obligatorio = True

        bus_estadoTercero.a_str_grupoValidacion = "form"
        bus_estadoTercero.a_bln_obligatorio = True

        bus_naturalezaTercero.a_str_grupoValidacion = "form"
        bus_naturalezaTercero.a_bln_obligatorio = True
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        ' Used in the read-only and search states so that required lookups cannot block the
        ' button.
        bus_zona.a_bln_obligatorio = False
        bus_estadoTercero.a_bln_obligatorio = False
        bus_naturalezaTercero.a_bln_obligatorio = False
    End Sub
    ''' <summary>
    ''' Recomputes the required fields on the server. A tercero counts as prospect-only when
    ''' cliente, proveedor, fabricante and transportador are each "0" or unselected and prospecto is
    ''' "1". esEmpresaPropia plays no part in the decision. For example, prospecto "1" with cliente
    ''' "1" takes the else branch and keeps the full requirements.
    ''' </summary>
    Private Sub s_cambiarEstilo()

        ' Unselected lists count like "0", so a new form where only prospecto is set to "1"
        ' already qualifies as a prospect.
        If (rbl_esCliente.SelectedValue = "0" Or rbl_esCliente.SelectedValue = "") And (rbl_esProveedor.SelectedValue = "0" Or rbl_esProveedor.SelectedValue = "") And (rbl_esFabricante.SelectedValue = "0" Or rbl_esFabricante.SelectedValue = "") And (rbl_esTransportador.SelectedValue = "0" Or rbl_esTransportador.SelectedValue = "") And rbl_esProspecto.SelectedValue = "1" Then
            lbl_tercero_nombreCorto.CssClass = "lbl"
            lbl_tercero_nit.CssClass = "lbl"
            lbl_id_zona.CssClass = "lbl"
            lbl_id_sector.CssClass = "lbl"
            lbl_id_estadoTercero.CssClass = "lbl"
            lbl_id_naturalezaTercero.CssClass = "lbl"
            lbl_direccion.CssClass = "lbl"

            rfv_tercero_nombreCorto.Enabled = False
            rfv_tercero_nit.Enabled = False

            bus_zona.a_bln_obligatorio = False
            bus_sector.a_bln_obligatorio = False

            bus_estadoTercero.a_bln_obligatorio = False
            bus_naturalezaTercero.a_bln_obligatorio = False

            rfv_direccion.Enabled = False
            rev_nit.Enabled = False
            rfv_esCliente.Enabled = False
            rfv_esProveedor.Enabled = False
            rfv_esTransportador.Enabled = False
            rfv_esFabricante.Enabled = False
            ' For a prospect-only record the contact becomes the one required field, replacing
            ' nombreCorto, NIT, zona, estado, naturaleza, direccion and the type lists.
            lbl_contacto.CssClass = "lblobligatorio"
            lbl_esCliente.CssClass = "lbl"
            lbl_esFabricante.CssClass = "lbl"
            lbl_esProveedor.CssClass = "lbl"
            lbl_esTransportador.CssClass = "lbl"
            rfv_contacto.Enabled = True
            ' These validators live inside the lookup controls and are found by id. The lookups
            ' must contain controls named rfv_buscado and rfvListado, otherwise the CType gives
            ' Nothing and setting Enabled throws.
            CType(bus_zona.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = False
            CType(bus_zona.FindControl("rfvListado"), RequiredFieldValidator).Enabled = False

            CType(bus_estadoTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = False
            CType(bus_estadoTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = False

            CType(bus_naturalezaTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = False
            CType(bus_naturalezaTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = False

            CType(bus_sector.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = False

        Else
            ' For a non-prospect record the stricter rules apply. Sector stays optional through
            ' its flag and label, but its inner rfv_buscado validator is still switched on at the
            ' end of this branch.
            lbl_tercero_nombreCorto.CssClass = "lblobligatorio"
            lbl_tercero_nit.CssClass = "lblobligatorio"
            lbl_id_zona.CssClass = "lblobligatorio"
            lbl_id_sector.CssClass = "lbl"
            lbl_id_estadoTercero.CssClass = "lblobligatorio"
            lbl_id_naturalezaTercero.CssClass = "lblobligatorio"
            lbl_direccion.CssClass = "lblobligatorio"

            rfv_tercero_nombreCorto.Enabled = True
            rfv_tercero_nit.Enabled = True

            bus_zona.a_bln_obligatorio = True
            bus_sector.a_bln_obligatorio = False

            bus_estadoTercero.a_bln_obligatorio = True
            bus_naturalezaTercero.a_bln_obligatorio = True

            rfv_direccion.Enabled = True
            rev_nit.Enabled = True

            rfv_esCliente.Enabled = True
            rfv_esProveedor.Enabled = True
            rfv_esTransportador.Enabled = True
            rfv_esFabricante.Enabled = True

            rfv_esCliente.Enabled = True
            rfv_esProveedor.Enabled = True
            rfv_esTransportador.Enabled = True
            rfv_esFabricante.Enabled = True

            lbl_contacto.CssClass = "lbl"
            lbl_esCliente.CssClass = "lblobligatorio"
            lbl_esFabricante.CssClass = "lblobligatorio"
            lbl_esProveedor.CssClass = "lblobligatorio"
            lbl_esTransportador.CssClass = "lblobligatorio"
            rfv_contacto.Enabled = False
            CType(bus_zona.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = True
            CType(bus_zona.FindControl("rfvListado"), RequiredFieldValidator).Enabled = True

            CType(bus_estadoTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = True
            CType(bus_estadoTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = True

            CType(bus_naturalezaTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = True
            CType(bus_naturalezaTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = True

            CType(bus_sector.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = True
        End If

        ' Runs after the required-field decision above, so the type lists it may reset to "0" do
        ' not affect that decision in this request.
        s_seleccionarProspecto()
    End Sub

    Public Sub s_seleccionarProspecto()

        ' Only the editable state can show the quotation row. Every other state hides it.
        If (a_enu_estadoFormulario = enu_estadoFormulario.registro_nuevo) Then
            If Not rbl_esProspecto.SelectedValue Is Nothing AndAlso rbl_esProspecto.SelectedValue <> "" Then

                ' Choosing prospect clears the four business-type lists to "0", marks the contact
                ' label required and shows the quotation row.
                If rbl_esProspecto.SelectedValue = 1 Then
                    rbl_esCliente.SelectedValue = 0
                    rbl_esFabricante.SelectedValue = 0
                    rbl_esProveedor.SelectedValue = 0
                    rbl_esTransportador.SelectedValue = 0
                    lbl_contacto.CssClass = "lblobligatorio"

                    'se visualize el combo con el link del documento de cotizacion para el seguimiento
                    tr_crearDocumento.Attributes("style") = "display:"

                Else
                    ' A prospect value of "0" hides the row again. An unselected list leaves the
                    ' row's style unchanged.
                    tr_crearDocumento.Attributes("style") = "display:none"
                End If
            End If
        Else
            tr_crearDocumento.Attributes("style") = "display:none"
        End If

    End Sub

    Public Sub asignarContacto(p_int_id_sucursal As Integer, ByVal p_int_id_contacto As Integer)
        ' Links a contact to a sucursal by inserting an active ter_contacto_sucursal row for the
        ' current user and company.
        Dim obj_contactoSuc As New capadatos.samm_datos.ter_contacto_sucursal(web.f_int_usuarioActual())

        obj_contactoSuc.a_int_id_contacto = p_int_id_contacto
        obj_contactoSuc.a_int_id_sucursal = p_int_id_sucursal
        obj_contactoSuc.a_bol_active = True

        ' The reply string is only stored in a local variable and is not checked here.
        Dim Str_Respuesta As String = obj_contactoSuc.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
    End Sub

    ''' <summary>
    ''' Copies the tercero's contact data onto the contact linked to a sucursal. The link is looked
    ''' up by sucursal id, and the contact it points to is then loaded and updated.
    ''' </summary>
    Public Sub editarContacto(p_int_id_sucursal As Integer, ByVal p_int_id_contacto As Integer, p_obj_tercero As capadatos.samm_datos.ter_tercero)
        'Obtiene el id del ter_contacto_sucursal por el id_sucursal
        Dim dtt_contacto_sucursal As DataTable
        Dim int_id_contacto_sucursal As Integer
        ' Only active links of this sucursal are read, and only their id column is selected.
        dtt_contacto_sucursal = capadatos.samm_datos.ter_contacto_sucursal.f_dttter_contacto_sucursales("active=1 and id_sucursal = " & p_int_id_sucursal & " ", "", "id", web.f_str_empresaActual())
        For Each drw As DataRow In dtt_contacto_sucursal.Rows
            ' When several rows match, the last one read wins. With no rows the id stays 0, and
            ' the link is then loaded by id 0.
            int_id_contacto_sucursal = drw("id")
        Next

        Dim obj_contacto_sucursal As New capadatos.samm_datos.ter_contacto_sucursal(int_id_contacto_sucursal, web.f_int_usuarioActual)
        Dim obj_contacto As New ter_contacto(obj_contacto_sucursal.a_int_id_contacto, web.f_int_usuarioActual)

        obj_contacto.a_str_contacto = p_obj_tercero.a_str_contacto
        obj_contacto.a_int_id_tercero = p_obj_tercero.a_int_id
        ' The cargo and usuario ids are set to 0 and portal access is turned off, whatever the
        ' contact had before.
        obj_contacto.a_int_id_cargoContacto = 0
        obj_contacto.a_int_id_usuario = 0
        obj_contacto.a_str_telefono = p_obj_tercero.a_str_telefono
        obj_contacto.a_str_Fax = p_obj_tercero.a_str_fax
        obj_contacto.a_str_Email = p_obj_tercero.a_str_email
        obj_contacto.a_str_Direccion = p_obj_tercero.a_str_direccion
        obj_contacto.a_bol_accesoActivo = False

        obj_contacto.f_strActualizar()

    End Sub

    Private Function s_funcionJavascriptRBL() As String
        ' Passes to the client function obligatoriosTipoTercero the client ids of the type lists,
        ' the validators, the labels, the quotation row and the inner rfv_buscado validators of
        ' three lookups. The arguments are positional, so their order must match that function's
        ' parameters.
        Return "javascript:obligatoriosTipoTercero('" & rbl_esCliente.ClientID & "','" & rbl_esProveedor.ClientID & "','" & rbl_esFabricante.ClientID & "','" & rbl_esTransportador.ClientID & "','" & rbl_esProspecto.ClientID & "','" & rfv_tercero_nombreCorto.ClientID & "','" & rfv_direccion.ClientID & "','" & rfv_esCliente.ClientID & "','" & rfv_esProveedor.ClientID & "','" & rfv_esTransportador.ClientID & "','" & rfv_esFabricante.ClientID & "','" & rfv_tercero_nit.ClientID & "','" & bus_zona.a_str_ClienteIDValidador & "','" & bus_estadoTercero.a_str_ClienteIDValidador & "','" & bus_naturalezaTercero.a_str_ClienteIDValidador & "','" & rfv_contacto.ClientID & "','" & lbl_tercero_nombreCorto.ClientID & "','" & lbl_tercero_nit.ClientID & "','" & lbl_id_zona.ClientID & "','" & lbl_id_estadoTercero.ClientID & "','" & lbl_id_naturalezaTercero.ClientID & "','" & lbl_direccion.ClientID & "','" & lbl_contacto.ClientID & "','" & lbl_esCliente.ClientID & "','" & lbl_esFabricante.ClientID & "','" & lbl_esProveedor.ClientID & "','" & lbl_esTransportador.ClientID & "','" & rev_nit.ClientID & "','" & tr_crearDocumento.ClientID & "','" & bus_zona.FindControl("rfv_buscado").ClientID & "','" & bus_estadoTercero.FindControl("rfv_buscado").ClientID & "','" & bus_naturalezaTercero.FindControl("rfv_buscado").ClientID & "')"
    End Function

#End Region

End Class
End Namespace
