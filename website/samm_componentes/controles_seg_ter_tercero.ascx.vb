' Drives a web user control that searches, shows, creates and edits third-party records
' (ter_tercero), together with their zone, sectors, status, nature, payment form, price lists and
' an optional first quotation. On the first request s_inicializarControles fills the labels from
' resource files and wires the client scripts. On every postback s_cambiarEstilo recomputes which
' fields are mandatory from the role radio lists, then calls s_seleccionarProspecto to decide
' whether the quotation row is shown. s_enlazar loads a record into the controls and sets
' a_enu_estadoFormulario, which the overridden s_cambiarEstadoControles turns into blocked, search
' or editable styling. The save button either runs s_guardarFormulario, which chains several data
' calls through one result string where empty means success, or, in search state, hands the text
' built by f_str_obtenerFiltro to the grid.
Imports capadatos.samm_datos
Imports samm_logica
Imports samcore
Imports System.Linq
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
    Partial Class controles_seg_ter_tercero
        Inherits website.samm_web.formularioASCX

        ''' <summary>
        ''' Built once per control instance from the current user and company. It is used only in
        ''' s_guardarFormulario, to create the branch row for a newly inserted third party.
        ''' </summary>
        Private t_obj_sucursal As Isucursal = Fabricasucursal.obtenerSucursal(web.f_int_usuarioActual, web.f_str_empresaActual)
        ''' <summary>
        ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded uid. When False,
        ''' the lookups show only the auxiliary display text and the form is forced into the
        ''' deshabilitado state.
        ''' </summary>
        Private m_bol_registroEditable As Boolean

        ''' <summary>
        ''' ASP.NET raises Load before the postback change events. The mandatory-field styling and
        ''' validators are therefore rebuilt from the posted radio values before handlers such as
        ''' rbl_esProspecto_SelectedIndexChanged run.
        ''' </summary>
        Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            If Not IsPostBack Then
                s_inicializarControles()
            Else
                ' Labels, scripts and the quotation filter are set only on the first request and
                ' are expected to persist across postbacks. Validator state, by contrast, is
                ' recomputed here on each postback.
                s_cambiarEstilo()
            End If
        End Sub

        ''' <summary>
        ''' Shares one button between saving and searching; what it does depends on
        ''' a_enu_estadoFormulario. In any other state, such as deshabilitado, a click does nothing.
        ''' </summary>
        Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
            ' duplicar saves through the same path as crear_registro; s_guardarFormulario later
            ' copies intermediate rows only in the duplicar case.
            If a_enu_estadoFormulario = enu_estadoFormulario.crear_registro Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                s_guardarFormulario()
                ' s_guardarFormulario clears lbl_mensaje first and refills it only when the NIT is
                ' already in use. Every other failure throws, so an empty label here means the
                ' save went through.
                If lbl_mensaje.Text = "" Then 'Si no hay mensaje, es porque se guardó con éxito
                    ' Tells the hosting control to refresh its grid after a successful save, using
                    ' the command name "guardarRegistro" and an empty argument.
                    OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                    ' The master page must provide an UpdatePanel with id upp_barra. It is
                    ' refreshed explicitly so that its partial render reflects the saved record.
                    Dim updPnl As UpdatePanel = Me.Page.Master.FindControl("upp_barra")
                    updPnl.Update()
                End If
            ElseIf a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then 'No se va a guardar, si no que se va a mostrar el listado con el filtro de búsqueda
                ' In search state nothing is saved. The filter text becomes the CommandArgument of
                ' an "ActualizaGrilla" command raised to the host.
                OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
            End If
        End Sub

        ''' <summary>
        ''' Help bubbles are added or removed only when this check box changes. Until then the
        ''' fields keep whatever help attributes the last toggle left on them.
        ''' </summary>
        Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
            If chb_ayudaCampo.Checked Then
                'Mensaje toolTip en campos 
                establecerToolTipAyuda()
            Else
                'Quitar los mensajes toolTip en campos 
                quitarToolTipAyuda()
            End If

        End Sub

        ''' <summary>
        ''' rbl_esProspecto.AutoPostBack is set in s_inicializarControles, so choosing a value posts
        ''' back at once and this handler re-evaluates the quotation row.
        ''' </summary>
        Protected Sub rbl_esProspecto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_esProspecto.SelectedIndexChanged
            s_seleccionarProspecto()
        End Sub

        ''' <summary>
        ''' Decides whether tr_crearDocumento, the row used to pick the subtype of the first
        ''' quotation, is visible. Choosing prospect "1" also resets the four other role lists to
        ''' "0" and styles the contact label as mandatory. The two checks at the end override any
        ''' earlier choice: a loaded record or the search state always hides the row. It is called
        ''' from s_cambiarEstilo and from the prospect change handler.
        ''' </summary>
        Public Sub s_seleccionarProspecto()

            'Si selecciona que sí es Prospecto, se muestra la fila para crear el documento
            If rbl_esProspecto.SelectedValue IsNot Nothing Then
                ' SelectedValue is "" when no item is chosen. In that case the row keeps whatever
                ' style it already had.
                If Not rbl_esProspecto.SelectedValue = "" Then
                    ' The posted value is converted to Double, so the list items must hold numeric
                    ' values. "1" compares equal to 1.0; "0" takes the Else branch.
                    If CType(rbl_esProspecto.SelectedValue, Double) = 1 Then
                        ' The Integer 0 becomes "0" for the setter. Each of these lists must
                        ' contain an item with value "0", because the RadioButtonList setter
                        ' throws when no item matches.
                        rbl_esCliente.SelectedValue = 0
                        rbl_esFabricante.SelectedValue = 0
                        rbl_esProveedor.SelectedValue = 0
                        rbl_esTransportador.SelectedValue = 0
                        lbl_contacto.CssClass = "lblobligatorio"
                        ' An empty display value drops the hiding rule, so the row falls back to
                        ' the browser's default table-row display.
                        tr_crearDocumento.Attributes("style") = "display:"
                    Else
                        tr_crearDocumento.Attributes("style") = "display:none"
                    End If
                End If
            End If

            ' A record loaded by s_enlazar has a positive id. A quotation is therefore offered
            ' only while a new third party is being created.
            If a_int_idRegistroSeleccionado > 0 Then
                tr_crearDocumento.Attributes("style") = "display:none"
            End If

            If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
                tr_crearDocumento.Attributes("style") = "display:none"
            End If
        End Sub

        ''' <summary>
        ''' Runs only on the first request, from Page_Load. It sets label texts, validator messages
        ''' and the NIT pattern, client onChange scripts, the quotation subtype filter, and it binds
        ''' the sector and price list lookups.
        ''' </summary>
        Public Sub s_inicializarControles()

            lbl_tercero.Text = Resources.res_metadata.ter_tercero_tercero
            lbl_tercero_codigo.Text = Resources.res_metadata.ter_tercero_tercero_codigo
            lbl_id_zona.Text = Resources.res_metadata.ter_tercero_id_zona
            ' Unlike its neighbours, this label is read through web.f_str_textoDesdeArchivoRecurso
            ' by resource file name and key, not through the typed Resources class.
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
            ' The summary header shown above validation errors.
            vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

            ' The NIT pattern comes from the validacionNIT general parameter in the company's
            ' gen_config. An empty result disables rev_nit below rather than applying an empty
            ' pattern.
            Dim lm_str_expresionRegularNit As String = Aplicacion.f_str_parametroGeneral(enu_config.validacionNIT.ToString, "general", web.f_str_empresaActual("gen_config"))


            ' The prospect label is read by file name and key, the same way as the sector label.
            lbl_esProspecto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "ter_tercero_esProspecto")

            'Para cambiar el estado del formulario cuando se activa o desactiva los valores de las radiobutton
            rbl_esCliente.Attributes("onChange") = s_funcionJavascriptRBL()
            ' Each role list runs the same client function when it changes, so the browser can
            ' switch mandatory labels and validators without a postback. The script text embeds
            ' client ids, so it is built after the controls exist, on the first request.
            rbl_esProveedor.Attributes("onChange") = s_funcionJavascriptRBL()
            rbl_esTransportador.Attributes("onChange") = s_funcionJavascriptRBL()
            rbl_esFabricante.Attributes("onChange") = s_funcionJavascriptRBL()
            rbl_esFabricante.Attributes("onChange") = s_funcionJavascriptRBL()
            rbl_esProspecto.Attributes("onChange") = s_funcionJavascriptRBL()

            ' A non-empty pattern enables NIT format checking with the nitInvalido message. Note
            ' that s_cambiarEstilo later switches rev_nit on or off again according to the
            ' prospect rule.
            If lm_str_expresionRegularNit <> "" Then
                rev_nit.ValidationExpression = lm_str_expresionRegularNit
                rev_nit.ErrorMessage = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "nitInvalido")

            Else
                'Se deshabilita la validación
                rev_nit.Enabled = False
            End If


            'Control de Forma de pago
            lbl_formaPago.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_ordencompra_id_formapago")
            ' The quotation row's label text comes from the seguimiento key in res_etiquetas_ter.
            lbl_crearCotizacion.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_ter", "seguimiento")
            ' Restricts the quotation subtype lookup to cotizacion subtypes that
            ' doc_flujoDocumento lists as a destination from origin subtype 0 and origin state 0.
            ' The enum value is appended as its number.
            bus_subtipoCotizacion.a_str_filtros = "id in (select id_subtipoDocumento_destino from doc_flujoDocumento where id_subtipoDocumento_origen=0 and id_estadoTipoDocumento_origen=0) and id_tipoDocumento=" & enu_tipoDocumento.cotizacion

            'Para que la variable de prospecto se pueda seleccionar
            rbl_esProspecto.AutoPostBack = True

            ' Bound here so the sector lookup has its options before s_enlazar or
            ' s_limpiarControles set its value.
            Me.bus_sector.s_enlazar()

            'Solo se ve cuando se esta creando
            tr_crearDocumento.Attributes("style") = "display:none"

            'Listas de precios

            lbl_listaprecios.Text = Resources.res_metadata.ter_tercero_id_listaprecio
            ' The price list lookup is bound on first load for the same reason: s_enlazar and
            ' f_str_obtenerFiltro read and write its comma-separated selection.
            bus_listaprecios.s_enlazar()
            lbl_fechaEntrega.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "fechaEntrega")
            ' The pulsaNumero keypress handler is attached to the delivery-time box only when
            ' ftb_subtotal's ValidChars is exactly ",".
            If ftb_subtotal.ValidChars = "," Then
                txt_fechaEntrega.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

        End Sub

        ''' <summary>
        ''' Calls the base implementation first, then restyles every field for the current
        ''' a_enu_estadoFormulario. There are three branches: deshabilitado uses "_blo" classes,
        ''' busqueda clears the values and uses "_bus" classes, and crear_registro or duplicar uses
        ''' the plain classes. Any other state keeps whatever the base set. s_guardarFormulario
        ''' calls this again when the saved id changes.
        ''' </summary>
        Protected Overrides Sub s_cambiarEstadoControles()
            MyBase.s_cambiarEstadoControles()
            If a_enu_estadoFormulario = enu_estadoFormulario.deshabilitado Then
                ' This hook is called when leaving search mode; s_mostrarControlesBusqueda is its
                ' counterpart for entering search.
                s_ocultarControlesBusqueda()

                txt_tercero.CssClass = "txt_formulario_blo"
                txt_tercero_codigo.CssClass = "txt_formulario_blo"
                bus_zona.CssClass = "_blo"
                bus_sector.CssClass = "_blo"
                bus_estadoTercero.CssClass = "_blo"
                bus_formaPago.CssClass = "_blo"
                bus_naturalezaTercero.CssClass = "_blo"
                txt_tercero_nit.CssClass = "txt_numero_blo"
                txt_fechaEntrega.CssClass = "txt_entero_blo"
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
                bus_listaprecios.CssClass = "_blo"

                ' In blocked and search states, delivery time and payment form are always shown.
                ' Only the create branch below makes them depend on the supplier list.
                lbl_fechaEntrega.Visible = True
                txt_fechaEntrega.Visible = True
                lbl_formaPago.Visible = True
                bus_formaPago.Visible = True
            End If

            If a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
                ' Values are cleared before entering search, so a previously shown record does not
                ' silently become filter criteria. f_str_obtenerFiltro reads these same controls.
                s_limpiarControles()
                s_mostrarControlesBusqueda()
                'Se cambia el estilo de los campos para diferenciar cuándo se hace una búsqueda
                txt_tercero.CssClass = "txt_formulario_bus"
                txt_tercero_codigo.CssClass = "txt_formulario_bus"
                bus_zona.CssClass = "_bus"
                bus_sector.CssClass = "_bus"
                bus_estadoTercero.CssClass = "_bus"
                bus_formaPago.CssClass = "_bus"
                bus_naturalezaTercero.CssClass = "_bus"

                ' The delivery-time box keeps its integer style family ("txt_entero") in all three
                ' states, while the other text boxes use "txt_formulario".
                txt_fechaEntrega.CssClass = "txt_entero_bus"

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

                lbl_fechaEntrega.Visible = True
                txt_fechaEntrega.Visible = True
                lbl_formaPago.Visible = True
                bus_formaPago.Visible = True
            End If

            ' Delivery time and payment form are hidden first and re-shown only for a supplier.
            ' For example, esProveedor "1" shows them, "0" hides them, and "" leaves them hidden
            ' by the four lines that precede the check.
            If a_enu_estadoFormulario = enu_estadoFormulario.crear_registro Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                s_ocultarControlesBusqueda()

                lbl_fechaEntrega.Visible = False
                txt_fechaEntrega.Visible = False
                lbl_formaPago.Visible = False
                bus_formaPago.Visible = False

                If Not rbl_esProveedor.SelectedValue = "" Then
                    ' The same supplier rule appears in s_enlazar and
                    ' rbl_esProveedor_SelectedIndexChanged. All three places must change together.
                    If CType(rbl_esProveedor.SelectedValue, Double) = 1 Then
                        lbl_fechaEntrega.Visible = True
                        txt_fechaEntrega.Visible = True
                        lbl_formaPago.Visible = True
                        bus_formaPago.Visible = True
                    Else
                        lbl_fechaEntrega.Visible = False
                        txt_fechaEntrega.Visible = False
                        lbl_formaPago.Visible = False
                        bus_formaPago.Visible = False
                    End If
                End If

                ' Plain classes mark editable fields. The lookups get an empty CssClass instead of
                ' a suffix.
                txt_tercero.CssClass = "txt_formulario"
                txt_tercero_codigo.CssClass = "txt_formulario"
                bus_zona.CssClass = ""
                bus_sector.CssClass = ""
                bus_estadoTercero.CssClass = ""
                bus_formaPago.CssClass = ""
                bus_naturalezaTercero.CssClass = ""
                txt_fechaEntrega.CssClass = "txt_entero"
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
            End If
        End Sub

        ''' <summary>
        ''' Empties every input so the form starts blank for search or creation. Lookups are reset
        ''' with s_limpiar, except the sector lookup, which gets an empty value and is then rebound.
        ''' </summary>
        Public Overrides Sub s_limpiarControles()

            txt_tercero.Text = ""
            txt_tercero_codigo.Text = ""
            bus_zona.s_limpiar()
            bus_estadoTercero.s_limpiar()
            bus_naturalezaTercero.s_limpiar()
            bus_formaPago.s_limpiar()
            txt_tercero_nit.Text = ""
            txt_direccion.Text = ""
            txt_contacto.Text = ""
            txt_telefono.Text = ""
            txt_fax.Text = ""
            txt_email.Text = ""
            txt_website.Text = ""
            txt_representante.Text = ""
            txt_fechaEntrega.Text = ""
            txt_notas.Texto = ""
            txt_tercero_nombreCorto.Text = ""

            ' The sector lookup holds a comma-separated list. It is reset by value and rebound so
            ' that no previous selection remains.
            bus_sector.ValorSeleccionado = ""
            bus_sector.s_enlazar()

            ' Setting SelectedValue to Nothing clears the selection. SelectedValue then reads "",
            ' which s_cambiarEstilo and f_str_obtenerFiltro treat as unset.
            rbl_esCliente.SelectedValue = Nothing
            rbl_esProveedor.SelectedValue = Nothing
            rbl_esTransportador.SelectedValue = Nothing
            rbl_esFabricante.SelectedValue = Nothing
            rbl_esEmpresaPropia.SelectedValue = Nothing
            rbl_esProspecto.SelectedValue = Nothing
            txt_clasificacion.Text = ""
        End Sub

        ''' <summary>
        ''' After the base focus handling, the client focus is moved to the name box.
        ''' </summary>
        Public Overrides Sub Focus()
            MyBase.Focus()
            Me.SetFocus(txt_tercero.ClientID)
        End Sub

        ''' <summary>
        ''' Loads the record with the given id into every field, decides the form state, and then
        ''' reapplies the mandatory styling. When the id is 0 or negative, nothing is loaded and
        ''' only s_cambiarEstilo runs, so the current values are restyled.
        ''' </summary>
        Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
            If p_int_idRegistro > 0 Then

                ' Creates the record object for the id and the current user; all the fields read
                ' below come from this object.
                Dim lm_ter_tercero As New ter_tercero(p_int_idRegistro, web.f_int_usuarioActual)
                a_int_idRegistroSeleccionado = p_int_idRegistro
                ' The uid, not the numeric id, is what Aplicacion.f_bol_registroEditable uses to
                ' decide whether this record can be edited here.
                a_str_uid = lm_ter_tercero.f_str_getUid
                m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "ter_tercero")


                ' The *_aux display texts read in the Else branches below are prepared by
                ' f_str_enlazarAuxiliares, and only when the record is not editable.
                If Not m_bol_registroEditable Then
                    'Puede ser una nueva sucursal o una nueva sede
                    lm_ter_tercero.f_str_enlazarAuxiliares()
                End If

                txt_tercero.Text = lm_ter_tercero.a_str_tercero
                txt_tercero_codigo.Text = lm_ter_tercero.a_str_tercero_codigo

                ' An editable record sets the lookup's id and clears any display text. A
                ' non-editable one leaves ValorSeleccionado as it was and only shows the auxiliary
                ' text.
                If m_bol_registroEditable Then
                    bus_zona.ValorSeleccionado = lm_ter_tercero.a_int_id_zona
                    bus_zona.a_str_texto = ""
                Else
                    bus_zona.a_str_texto = lm_ter_tercero.a_str_zona_aux
                End If

                If m_bol_registroEditable Then
                    bus_formaPago.ValorSeleccionado = lm_ter_tercero.a_int_id_formaPago
                    bus_formaPago.a_str_texto = ""
                Else
                    bus_formaPago.a_str_texto = lm_ter_tercero.a_str_formaPago_aux
                End If

                ' Takes the active sector rows of this third party, ordered by id_sector, and
                ' stores their ids in the sector lookup as one string joined with ",".
                Dim dttSectores As DataTable = ter_tercero_sector.f_dttter_tercero_sectores("active=1 and id_tercero=" & lm_ter_tercero.a_int_id, "", "id_sector", web.f_str_empresaActual("ter_tercero"))
                bus_sector.ValorSeleccionado = Miscelanea.f_str_campoToComas(dttSectores, "id_sector", ",")

                If m_bol_registroEditable Then
                    bus_estadoTercero.ValorSeleccionado = lm_ter_tercero.a_int_id_estadoTercero
                    bus_estadoTercero.a_str_texto = ""
                Else
                    bus_estadoTercero.a_str_texto = lm_ter_tercero.a_str_estadoTercero_aux
                End If

                If m_bol_registroEditable Then
                    bus_naturalezaTercero.ValorSeleccionado = lm_ter_tercero.a_int_id_naturalezaTercero
                    bus_naturalezaTercero.a_str_texto = ""
                Else
                    bus_naturalezaTercero.a_str_texto = lm_ter_tercero.a_str_naturalezaTercero_aux
                End If

                If m_bol_registroEditable Then
                    bus_formaPago.ValorSeleccionado = lm_ter_tercero.a_int_id_formaPago
                    bus_formaPago.a_str_texto = ""
                Else
                    bus_formaPago.a_str_texto = lm_ter_tercero.a_str_formaPago_aux
                End If


                txt_tercero_nit.Text = lm_ter_tercero.a_str_tercero_nit
                ' The integer delivery time is shown as text. s_guardarFormulario converts it back
                ' with CType.
                txt_fechaEntrega.Text = lm_ter_tercero.a_int_tiempoEntrega
                txt_direccion.Text = lm_ter_tercero.a_str_direccion
                txt_contacto.Text = lm_ter_tercero.a_str_contacto
                txt_telefono.Text = lm_ter_tercero.a_str_telefono
                txt_fax.Text = lm_ter_tercero.a_str_fax
                txt_email.Text = lm_ter_tercero.a_str_email
                txt_website.Text = lm_ter_tercero.a_str_website
                txt_representante.Text = lm_ter_tercero.a_str_representante
                txt_notas.Texto = lm_ter_tercero.a_str_notas
                txt_tercero_nombreCorto.Text = lm_ter_tercero.a_str_tercero_nombreCorto

                ' Each Boolean flag maps to the list item "1" or "0", the same values that
                ' s_guardarFormulario converts back to Boolean.
                If lm_ter_tercero.a_bol_esCliente Then
                    rbl_esCliente.SelectedValue = "1"
                Else
                    rbl_esCliente.SelectedValue = "0"
                End If

                ' Beyond setting the radio value, the supplier flag also decides whether the
                ' delivery time and payment form fields are visible.
                If lm_ter_tercero.a_bol_esProveedor Then
                    rbl_esProveedor.SelectedValue = "1"
                    lbl_fechaEntrega.Visible = True
                    txt_fechaEntrega.Visible = True
                    lbl_formaPago.Visible = True
                    bus_formaPago.Visible = True
                Else
                    rbl_esProveedor.SelectedValue = "0"
                    lbl_fechaEntrega.Visible = False
                    txt_fechaEntrega.Visible = False
                    lbl_formaPago.Visible = False
                    bus_formaPago.Visible = False
                End If

                If lm_ter_tercero.a_bol_esTransportador Then
                    rbl_esTransportador.SelectedValue = "1"
                Else
                    rbl_esTransportador.SelectedValue = "0"
                End If

                If lm_ter_tercero.a_bol_esFabricante Then
                    rbl_esFabricante.SelectedValue = "1"
                Else
                    rbl_esFabricante.SelectedValue = "0"
                End If

                If lm_ter_tercero.a_bol_esEmpresaPropia Then
                    rbl_esEmpresaPropia.SelectedValue = "1"
                Else
                    rbl_esEmpresaPropia.SelectedValue = "0"
                End If

                If lm_ter_tercero.a_bol_esProspecto Then
                    rbl_esProspecto.SelectedValue = "1"
                Else
                    rbl_esProspecto.SelectedValue = "0"
                End If

                'Buscar su lista de precios

                bus_listaprecios.ValorSeleccionado = Miscelanea.f_str_campoToComas(ter_tercero_listaprecio.f_dttter_tercero_listaprecios("active=1 and id_tercero in (" & lm_ter_tercero.a_int_id & ")", "", "", ""), "id_listaprecio", ",")

                txt_clasificacion.Text = lm_ter_tercero.a_str_clasificacion
                ' Here a_int_idRegistroSeleccionado equals the positive id set above. An editable
                ' record therefore opens in crear_registro, the state in which the save button
                ' saves, when a_bln_puedeEditar is set, and in deshabilitado otherwise.
                If m_bol_registroEditable Then
                    If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                        a_enu_estadoFormulario = enu_estadoFormulario.crear_registro
                    ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                        a_enu_estadoFormulario = enu_estadoFormulario.crear_registro
                    Else
                        a_enu_estadoFormulario = enu_estadoFormulario.deshabilitado
                    End If
                Else
                    'Así pueda editar este registro, no lo puede transferir a otra sucursal.
                    a_enu_estadoFormulario = enu_estadoFormulario.deshabilitado
                End If

                ' A loaded record never offers the first quotation, because s_guardarFormulario
                ' creates one only for a newly inserted prospect.
                tr_crearDocumento.Attributes("style") = "display:none"
            End If

            ' Runs whether or not a record was loaded, so the validators follow the roles just
            ' loaded. It also calls s_seleccionarProspecto.
            s_cambiarEstilo()
        End Sub

        ''' <summary>
        ''' Saves the form into a ter_tercero and then runs the dependent steps: contact, branch,
        ''' price lists, first quotation and sectors. lm_sic_nitexistente carries each step's
        ''' result, and "" means success. A duplicate NIT returns early with lbl_mensaje set. Any
        ''' other non-empty result at the end throws, prefixed with errorGuardar. On success the
        ''' control's selected id becomes the saved id.
        ''' </summary>
        Public Sub s_guardarFormulario()
            Dim lm_sic_nitexistente As String = ""
            Dim lm_bol_esNuevoCodigo As Boolean = False
            ' Clearing the label first lets imbGuardar_Click read an empty label as success.
            lbl_mensaje.Text = ""
            ' With a_int_idRegistroSeleccionado = 0 this yields a new, unsaved object whose
            ' a_int_id is 0 until the insert.
            Dim lm_obj_ter_tercero As New ter_tercero(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

            ' Recorded before the insert changes a_int_id, so the quotation step later can still
            ' tell that the record was newly created.
            If lm_obj_ter_tercero.a_int_id = 0 Then
                lm_bol_esNuevoCodigo = True
            End If

            'Si es cliente, fabricante, transportador o proveedor se valida que el nit no exista
            If rbl_esCliente.SelectedValue = "1" Or rbl_esFabricante.SelectedValue = "1" Or rbl_esTransportador.SelectedValue = "1" Or rbl_esProveedor.SelectedValue = "1" Then

                ' A non-empty result means the NIT is already taken. It is shown with the
                ' nitInvalido message and the save stops.
                lm_sic_nitexistente = Tercero.f_str_nitExistente(a_int_idRegistroSeleccionado, txt_tercero_nit.Text, web.f_str_empresaActual("ter_tercero"), False)
                ' Comparing a string with Nothing in VB treats Nothing as "", so unset lists are
                ' skipped. VB converts the string "1" to True and "0" to False.
                If Not rbl_esCliente.SelectedValue = Nothing Then lm_obj_ter_tercero.a_bol_esCliente = rbl_esCliente.SelectedValue
                If Not rbl_esProveedor.SelectedValue = Nothing Then lm_obj_ter_tercero.a_bol_esProveedor = rbl_esProveedor.SelectedValue
                If Not rbl_esTransportador.SelectedValue = Nothing Then lm_obj_ter_tercero.a_bol_esTransportador = rbl_esTransportador.SelectedValue
                If Not rbl_esFabricante.SelectedValue = Nothing Then lm_obj_ter_tercero.a_bol_esFabricante = rbl_esFabricante.SelectedValue
                If txt_tercero_nit.Text <> "" Then
                    lm_sic_nitexistente = Tercero.f_str_nitExistente(a_int_idRegistroSeleccionado, txt_tercero_nit.Text, web.f_str_empresaActual("ter_tercero"), False)
                End If
            Else
                ' The Integer 0 converts to False for each Boolean role flag.
                lm_obj_ter_tercero.a_bol_esCliente = 0
                lm_obj_ter_tercero.a_bol_esProveedor = 0
                lm_obj_ter_tercero.a_bol_esTransportador = 0
                lm_obj_ter_tercero.a_bol_esFabricante = 0
            End If

            ' This is the one failure reported through the label instead of an exception, so the
            ' caller stays in the form without refreshing the grid.
            If lm_sic_nitexistente <> "" Then
                lbl_mensaje.Text = Resources.res_mensajes.nitInvalido & ": " & lm_sic_nitexistente
                Exit Sub
            End If

            lm_obj_ter_tercero.a_str_tercero = txt_tercero.Text
            lm_obj_ter_tercero.a_str_tercero_codigo = txt_tercero_codigo.Text
            ' -1 is the lookups' "nothing selected" value. Payment form falls back to 0; zone,
            ' status and nature keep the value the object already had.
            If bus_formaPago.ValorSeleccionado <> -1 Then lm_obj_ter_tercero.a_int_id_formaPago = bus_formaPago.ValorSeleccionado Else lm_obj_ter_tercero.a_int_id_formaPago = 0
            If bus_zona.ValorSeleccionado <> -1 Then lm_obj_ter_tercero.a_int_id_zona = bus_zona.ValorSeleccionado
            If bus_estadoTercero.ValorSeleccionado <> -1 Then lm_obj_ter_tercero.a_int_id_estadoTercero = bus_estadoTercero.ValorSeleccionado
            If bus_naturalezaTercero.ValorSeleccionado <> -1 Then lm_obj_ter_tercero.a_int_id_naturalezaTercero = bus_naturalezaTercero.ValorSeleccionado
            lm_obj_ter_tercero.a_str_tercero_nit = txt_tercero_nit.Text
            ' Any non-empty text must be a whole number, because CType throws otherwise. For
            ' example, "15" stores 15, while an empty box stores 0.
            If txt_fechaEntrega.Text <> "" Then
                lm_obj_ter_tercero.a_int_tiempoEntrega = CType(txt_fechaEntrega.Text, Integer)
            Else
                lm_obj_ter_tercero.a_int_tiempoEntrega = 0
            End If

            lm_obj_ter_tercero.a_str_direccion = txt_direccion.Text
            lm_obj_ter_tercero.a_str_contacto = txt_contacto.Text
            lm_obj_ter_tercero.a_str_telefono = txt_telefono.Text
            lm_obj_ter_tercero.a_str_fax = txt_fax.Text
            lm_obj_ter_tercero.a_str_email = txt_email.Text
            lm_obj_ter_tercero.a_str_website = txt_website.Text
            lm_obj_ter_tercero.a_str_representante = txt_representante.Text
            ' The notes control exposes its value through Texto, not Text.
            lm_obj_ter_tercero.a_str_notas = txt_notas.Texto
            lm_obj_ter_tercero.a_str_tercero_nombreCorto = txt_tercero_nombreCorto.Text
            ' Own-company and prospect flags are saved whatever the roles are. Unset lists leave
            ' the object's value untouched.
            If Not rbl_esEmpresaPropia.SelectedValue = Nothing Then lm_obj_ter_tercero.a_bol_esEmpresaPropia = rbl_esEmpresaPropia.SelectedValue
            If Not rbl_esProspecto.SelectedValue = Nothing Then lm_obj_ter_tercero.a_bol_esProspecto = rbl_esProspecto.SelectedValue
            lm_obj_ter_tercero.a_str_clasificacion = txt_clasificacion.Text

            ' An id of 0 means a new record. The insert result, empty on success, starts the chain
            ' of dependent steps below.
            If a_int_idRegistroSeleccionado = 0 Then
                lm_sic_nitexistente = lm_obj_ter_tercero.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

                ' When duplicating, the intermediate-table rows of a_int_idRegistroDuplicar are
                ' copied to the id the insert assigned.
                If lm_sic_nitexistente = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                    Aplicacion.f_str_duplicarRegistroEnIntermedias("ter_tercero", a_int_idRegistroDuplicar, lm_obj_ter_tercero.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("ter_tercero"), web.f_str_licencia(True))
                End If

                If lm_sic_nitexistente = "" Then
                    'Se crea el contacto para el cliente si el parámetro de la empresa lo indica
                    If lm_sic_nitexistente = "" Then
                        ' A contact is created for the new third party only when the company's
                        ' CotClientesAsociados parameter in the documentos section is "1". Its
                        ' result continues the chain.
                        If Aplicacion.f_str_parametroGeneral("CotClientesAsociados", "documentos", web.f_str_empresaActual("gen_config")) = "1" Then
                            lm_sic_nitexistente = Tercero.f_str_crearContactoParaCliente(lm_obj_ter_tercero, New seg_usuario(web.f_int_usuarioActual, -1), Nothing)
                        End If
                    End If

                    If lm_sic_nitexistente = "" Then
                        'Para que se pueda hacer luego en el seg_ter_tercero_sucursal
                        lm_sic_nitexistente = t_obj_sucursal.f_str_sucursal(0, 0, lm_obj_ter_tercero.a_int_id, IIf(bus_zona.ValorSeleccionado > 0, bus_zona.ValorSeleccionado, 0), 0, bus_estadoTercero.ValorSeleccionado, lm_obj_ter_tercero.a_str_tercero, lm_obj_ter_tercero.a_str_tercero_nit & "-1", txt_contacto.Text, txt_telefono.Text, txt_fax.Text, txt_email.Text, txt_direccion.Text, False, False, False, 0, 0)
                        ' The branch call reports success with text that contains respuesta.OK. It
                        ' is converted to "" so the later checks treat it as success.
                        If lm_sic_nitexistente.Contains(respuesta.OK.ToString) Then
                            lm_sic_nitexistente = ""
                        End If
                    End If
                End If

                ' Price lists are assigned once the insert has produced an id, using the lookup's
                ' comma-separated selection.
                If lm_obj_ter_tercero.a_int_id > 0 Then
                    lm_sic_nitexistente = New Tercero().f_str_asignarListasTercero(lm_obj_ter_tercero.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual(), web.f_str_licencia(True))
                End If

            Else
                ' For an existing record, price lists are assigned first and then f_strActualizar
                ' writes the record fields.
                If lm_obj_ter_tercero.a_int_id > 0 Then
                    lm_sic_nitexistente = New Tercero().f_str_asignarListasTercero(lm_obj_ter_tercero.a_int_id, bus_listaprecios.ValorSeleccionado, web.f_int_usuarioActual(), web.f_str_empresaActual(), web.f_str_licencia(True))
                End If

                lm_sic_nitexistente = lm_obj_ter_tercero.f_strActualizar(Nothing)
            End If

            ' A quotation is created only for a record inserted in this save, with prospect "1",
            ' and only when the previous steps returned "".
            If lm_bol_esNuevoCodigo AndAlso rbl_esProspecto.SelectedValue = 1 And lm_sic_nitexistente = "" Then

                'Cuando el código se crea por primera vez por ser prospecto se crea una cotización
                Dim lm_int_idDocumento As Integer = 0
                ' Returns the new document's id; a value of 0 or less means nothing is opened.
                lm_int_idDocumento = Tercero.f_str_crearDocumento(lm_obj_ter_tercero, bus_subtipoCotizacion.ValorSeleccionado, web.f_int_usuarioActual, web.f_str_licencia(True), web.f_str_empresaActual)
                If lm_int_idDocumento > 0 Then
                    ' Registering through ScriptManager on the page makes the window.open script
                    ' run after partial postbacks as well. It opens the quotation form for the new
                    ' id in a new window.
                    ScriptManager.RegisterStartupScript(Me.Page, Me.Page.GetType, "documentoProspecto", "window.open('" & web.f_str_sitioWeb & "/forms/doc/doc_documento_cotizacion.aspx?id=" & lm_int_idDocumento & "','_blank','');", True)
                End If
            End If


            'Actualizar los sectores del tercero
            If lm_sic_nitexistente = "" AndAlso bus_sector.ValorSeleccionado.ToString <> "" Then
                ' The comma-separated selection is turned into a list and saved for this third
                ' party's id under the company's ter_tercero setting.
                lm_sic_nitexistente = New ter_tercero_sector(web.f_int_usuarioActual).f_str_actualizarXtercero(Miscelanea.f_intV_crearLista(bus_sector.ValorSeleccionado), lm_obj_ter_tercero.a_int_id, web.f_str_empresaActual("ter_tercero"), web.f_str_licencia(True))
            End If

            If lm_sic_nitexistente <> "" Then
                ' The exception propagates out of imbGuardar_Click, so the grid refresh and the
                ' upp_barra update are skipped.
                Throw New Exception(Resources.res_mensajes.errorGuardar & lm_sic_nitexistente)
            Else
                'El controles_mantenimiento.ascx.vb ya actualiza el a_int_idRegistroSeleccionado con el valor que retorna el m_int_id_in_ultimoRegistro, 
                'Pero aun así se actualiza acá nuevamente porque no siempre es usado con controles_mantenimiento.ascx
                If Me.a_int_idRegistroSeleccionado <> lm_obj_ter_tercero.a_int_id Then
                    Me.a_int_idRegistroSeleccionado = lm_obj_ter_tercero.a_int_id
                    ' Re-applies the state styling once the control points at the newly saved id.
                    s_cambiarEstadoControles()
                End If
            End If

        End Sub

        ''' <summary>
        ''' Builds a WHERE-clause fragment from every filled field, starting with "1=1" so that each
        ''' criterion can be appended with " and ". Text fields match with LIKE '%…%' after doubling
        ''' single quotes. Lookups skip -1. Multi-select lookups use IN subqueries on active rows.
        ''' For example, name "Casa D'Or" with client "1" gives "1=1 and [tercero] like '%Casa
        ''' D''Or%' and [esCliente] = 1".
        ''' </summary>
        Public Overrides Function f_str_obtenerFiltro() As String
            Dim lm_str_filtro As String = "1=1"
            If txt_tercero.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [tercero] like '%" & txt_tercero.Text.Replace("'", "''") & "%'"
            If txt_tercero_codigo.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [tercero_codigo] like '%" & txt_tercero_codigo.Text.Replace("'", "''") & "%'"
            ' Zone, status, nature and payment form compare ids with "="; -1 means no criterion.
            If bus_zona.ValorSeleccionado <> -1 Then lm_str_filtro = lm_str_filtro & " and [id_zona] =" & bus_zona.ValorSeleccionado
            If bus_estadoTercero.ValorSeleccionado <> -1 Then lm_str_filtro = lm_str_filtro & " and [id_estadoTercero] =" & bus_estadoTercero.ValorSeleccionado
            ' The comma-separated price list ids go straight into an IN list. Matching third
            ' parties are those with an active link to any of the listed price lists.
            If bus_listaprecios.ValorSeleccionado <> "" Then lm_str_filtro = lm_str_filtro & " and [id] in (select id_tercero from ter_tercero_listaPrecio where id_listaPrecio in (" & bus_listaprecios.ValorSeleccionado & ") and active=1)"
            ' The same rule applies to sectors: any active link to one of the selected sectors
            ' matches.
            If bus_sector.ValorSeleccionado <> "" Then lm_str_filtro = lm_str_filtro & " and [id] in (select id_tercero from ter_tercero_sector where id_sector in (" & bus_sector.ValorSeleccionado & ") and active=1)"
            If bus_naturalezaTercero.ValorSeleccionado <> -1 Then lm_str_filtro = lm_str_filtro & " and [id_naturalezaTercero] =" & bus_naturalezaTercero.ValorSeleccionado
            If txt_tercero_nit.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [tercero_nit] like '%" & txt_tercero_nit.Text.Replace("'", "''") & "%'"
            If txt_direccion.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [direccion] like '%" & txt_direccion.Text.Replace("'", "''") & "%'"
            If txt_contacto.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [contacto] like '%" & txt_contacto.Text.Replace("'", "''") & "%'"
            If txt_telefono.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [telefono] like '%" & txt_telefono.Text.Replace("'", "''") & "%'"
            If txt_fax.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [fax] like '%" & txt_fax.Text.Replace("'", "''") & "%'"
            If txt_email.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [email] like '%" & txt_email.Text.Replace("'", "''") & "%'"
            If txt_website.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [website] like '%" & txt_website.Text.Replace("'", "''") & "%'"
            If txt_representante.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [representante] like '%" & txt_representante.Text.Replace("'", "''") & "%'"
            If txt_notas.Texto <> "" Then lm_str_filtro = lm_str_filtro & " and [notas] like '%" & txt_notas.Texto.Replace("'", "''") & "%'"
            If txt_tercero_nombreCorto.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [tercero_nombreCorto] like '%" & txt_tercero_nombreCorto.Text.Replace("'", "''") & "%'"
            ' Radio values are appended unquoted, so they must be the numeric item values "1" or
            ' "0"; "" adds no criterion.
            If rbl_esCliente.SelectedValue <> "" Then lm_str_filtro = lm_str_filtro & " and [esCliente] = " & rbl_esCliente.SelectedValue
            If rbl_esProveedor.SelectedValue <> "" Then lm_str_filtro = lm_str_filtro & " and [esProveedor] = " & rbl_esProveedor.SelectedValue
            If rbl_esTransportador.SelectedValue <> "" Then lm_str_filtro = lm_str_filtro & " and [esTransportador] = " & rbl_esTransportador.SelectedValue
            If rbl_esFabricante.SelectedValue <> "" Then lm_str_filtro = lm_str_filtro & " and [esFabricante] = " & rbl_esFabricante.SelectedValue
            If rbl_esEmpresaPropia.SelectedValue <> "" Then lm_str_filtro = lm_str_filtro & " and [esEmpresaPropia] = " & rbl_esEmpresaPropia.SelectedValue
            If rbl_esProspecto.SelectedValue <> "" Then lm_str_filtro = lm_str_filtro & " and [esProspecto] = " & rbl_esProspecto.SelectedValue
            If txt_clasificacion.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [clasificacion] like '%" & txt_clasificacion.Text.Replace("'", "''") & "%'"
            If bus_formaPago.ValorSeleccionado <> -1 Then lm_str_filtro = lm_str_filtro & " and [id_formaPago] =" & bus_formaPago.ValorSeleccionado
            ' Unlike the other fields, delivery time is compared for exact equality as a quoted
            ' string, not with LIKE.
            If txt_fechaEntrega.Text <> "" Then lm_str_filtro = lm_str_filtro & " and [tiempoEntrega] = '" & txt_fechaEntrega.Text.Replace("'", "''") & "'"

            Return lm_str_filtro
        End Function

        ''' <summary>
        ''' Attaches help bubbles. Text boxes and radio lists show the res_campoAyuda text on click
        ''' or focus through s_mostrarBocadillo. Text boxes hide tbl_bocadillo on blur or keypress.
        ''' Lookups and the notes control receive the text through their own properties.
        ''' </summary>
        Private Sub establecerToolTipAyuda()
            ' The help text is placed between single quotes inside the script argument.
            txt_tercero.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero & "')"
            txt_tercero.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero & "')"
            txt_tercero.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_tercero.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_tercero_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_codigo & "')"
            txt_tercero_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_codigo & "')"
            txt_tercero_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_tercero_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            ' Lookups receive the plain text through textoBocadillo instead of script attributes.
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

            ' The notes control takes its bubble text through TextoBocadillo.
            txt_notas.TextoBocadillo = Resources.res_campoAyuda.ter_tercero_notas

            txt_tercero_nombreCorto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_nombrecorto & "')"
            txt_tercero_nombreCorto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_tercero_nombrecorto & "')"
            txt_tercero_nombreCorto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_tercero_nombreCorto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            rbl_esCliente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_escliente & "')"
            rbl_esCliente.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_tercero_escliente & "')"
            ' While the pointer is over the list, document.onmousedown is cleared. On leaving, it
            ' is set back to ocultar_bocadillo, so a click inside the list does not run the
            ' document-level hide handler.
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

            ' The payment form lookup reuses the help key of the purchase-order payment form
            ' field.
            bus_formaPago.textoBocadillo = Resources.res_campoAyuda.doc_documento_ordencompra_id_formapago
        End Sub

        ''' <summary>
        ''' Removes the help by emptying onclick and onfocus and the bubble texts of lookups and
        ''' notes. The handlers left in place only hide the bubble or reset document.onmousedown.
        ''' </summary>
        Private Sub quitarToolTipAyuda()
            txt_tercero.Attributes("onclick") = ""
            txt_tercero.Attributes("onfocus") = ""

            txt_tercero_codigo.Attributes("onclick") = ""
            txt_tercero_codigo.Attributes("onfocus") = ""

            bus_zona.textoBocadillo = ""
            bus_estadoTercero.textoBocadillo = ""
            bus_naturalezaTercero.textoBocadillo = ""

            bus_formaPago.textoBocadillo = ""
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

            txt_fechaEntrega.Attributes("onclick") = ""
            txt_fechaEntrega.Attributes("onfocus") = ""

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

        ''' <summary>
        ''' Builds the onChange script for the role lists. It passes 28 client ids in a fixed order:
        ''' the five role lists (supplier before manufacturer), seven required validators, the three
        ''' lookups' validator ids, the contact validator, eleven labels and rev_nit. The order must
        ''' match the parameters of obligatoriosTipoTercero.
        ''' </summary>
        Private Function s_funcionJavascriptRBL() As String

            Return "javascript:obligatoriosTipoTercero('" & rbl_esCliente.ClientID & "','" &
                                        rbl_esProveedor.ClientID & "','" &
                                        rbl_esFabricante.ClientID & "','" &
                                        rbl_esTransportador.ClientID & "','" &
                                        rbl_esProspecto.ClientID & "','" &
                                        rfv_tercero_nombreCorto.ClientID & "','" &
                                        rfv_direccion.ClientID & "','" &
                                        rfv_esCliente.ClientID & "','" &
                                        rfv_esProveedor.ClientID & "','" &
                                        rfv_esTransportador.ClientID & "','" &
                                        rfv_esFabricante.ClientID & "','" &
                                        rfv_tercero_nit.ClientID & "','" &
                                        bus_zona.a_str_ClienteIDValidador & "','" &
                                        bus_estadoTercero.a_str_ClienteIDValidador & "','" &
                                        bus_naturalezaTercero.a_str_ClienteIDValidador & "','" &
                                        rfv_contacto.ClientID & "','" &
                                        lbl_tercero_nombreCorto.ClientID & "','" &
                                        lbl_tercero_nit.ClientID & "','" &
                                        lbl_id_zona.ClientID & "','" &
                                        lbl_id_estadoTercero.ClientID & "','" &
                                        lbl_id_naturalezaTercero.ClientID & "','" &
                                        lbl_direccion.ClientID & "','" &
                                        lbl_contacto.ClientID & "','" &
                                        lbl_esCliente.ClientID & "','" &
                                        lbl_esFabricante.ClientID & "','" &
                                        lbl_esProveedor.ClientID & "','" &
                                        lbl_esTransportador.ClientID & "','" &
                                        rev_nit.ClientID & "')"

        End Function

        ''' <summary>
        ''' The relaxed branch applies only when each of the four business roles is "0" or unset and
        ''' prospect is "1". For example, client "0", supplier "", manufacturer "0", carrier "" and
        ''' prospect "1" relax the form, while client "1" with prospect "1" keeps it strict. Relaxed
        ''' mode requires only the contact. Strict mode requires name, NIT, zone, status, nature,
        ''' address and the four roles.
        ''' </summary>
        Private Sub s_cambiarEstilo() 'Oculta las opciones obligtorias que no se tienen en cuenta con la variable de prospecto
            If (rbl_esCliente.SelectedValue = "0" Or rbl_esCliente.SelectedValue = "") And (rbl_esProveedor.SelectedValue = "0" Or rbl_esProveedor.SelectedValue = "") And (rbl_esFabricante.SelectedValue = "0" Or rbl_esFabricante.SelectedValue = "") And (rbl_esTransportador.SelectedValue = "0" Or rbl_esTransportador.SelectedValue = "") And rbl_esProspecto.SelectedValue = "1" Then

                lbl_tercero_nombreCorto.CssClass = "lbl"
                lbl_tercero_nit.CssClass = "lbl"
                lbl_id_zona.CssClass = "lbl"
                lbl_id_sector.CssClass = "lbl"
                lbl_id_estadoTercero.CssClass = "lbl"
                lbl_id_naturalezaTercero.CssClass = "lbl"
                lbl_direccion.CssClass = "lbl"

                ' Turning these validators off lets a prospect be saved without a short name, NIT,
                ' address or roles. s_guardarFormulario then skips the NIT uniqueness check as
                ' well.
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

                lbl_contacto.CssClass = "lblobligatorio"
                lbl_esCliente.CssClass = "lbl"
                lbl_esFabricante.CssClass = "lbl"
                lbl_esProveedor.CssClass = "lbl"
                lbl_esTransportador.CssClass = "lbl"

                lbl_fechaEntrega.CssClass = "lbl"
                lbl_formaPago.CssClass = "lbl"

                rfv_contacto.Enabled = True

                ' Each lookup must contain child validators named rfv_buscado and rfvListado,
                ' because FindControl's result is cast and used directly. Setting
                ' a_bln_obligatorio alone is not relied on to switch them.
                CType(bus_zona.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = False
                CType(bus_estadoTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = False
                CType(bus_naturalezaTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = False

                CType(bus_zona.FindControl("rfvListado"), RequiredFieldValidator).Enabled = False
                CType(bus_estadoTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = False
                CType(bus_naturalezaTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = False


            Else  'Se muestran las obligatorias

                lbl_tercero_nombreCorto.CssClass = "lblobligatorio"
                lbl_tercero_nit.CssClass = "lblobligatorio"
                lbl_id_zona.CssClass = "lblobligatorio"

                ' The sector is never mandatory, in either branch.
                lbl_id_sector.CssClass = "lbl"

                lbl_fechaEntrega.CssClass = "lbl"
                lbl_id_estadoTercero.CssClass = "lblobligatorio"
                lbl_id_naturalezaTercero.CssClass = "lblobligatorio"
                lbl_direccion.CssClass = "lblobligatorio"
                lbl_formaPago.CssClass = "lblobligatorio"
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

                lbl_formaPago.CssClass = "lbl"

                ' In strict mode the contact is optional, the reverse of prospect mode.
                rfv_contacto.Enabled = False

                CType(bus_zona.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = True
                CType(bus_estadoTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = True
                CType(bus_naturalezaTercero.FindControl("rfv_buscado"), RequiredFieldValidator).Enabled = True

                CType(bus_zona.FindControl("rfvListado"), RequiredFieldValidator).Enabled = True
                CType(bus_estadoTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = True
                CType(bus_naturalezaTercero.FindControl("rfvListado"), RequiredFieldValidator).Enabled = True
            End If

            'Se oculta por defecto
            tr_crearDocumento.Attributes("style") = "display:none"
            ' This call must follow the hide just above: the quotation row is shown again only for
            ' a prospect being created, and stays hidden in every other case.
            s_seleccionarProspecto() 'Para selccionar o evaluar su opcion prospecto y esconder sus validadores

        End Sub

        ''' <summary>
        ''' Applies the supplier visibility rule when the posted supplier value changes, but only
        ''' while creating or duplicating. In other states, s_cambiarEstadoControles and s_enlazar
        ''' decide the visibility.
        ''' </summary>
        Protected Sub rbl_esProveedor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rbl_esProveedor.SelectedIndexChanged
            If a_enu_estadoFormulario = enu_estadoFormulario.crear_registro Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                ' The posted value is converted to Double; "1" shows the delivery time and payment
                ' form, and any other numeric value hides them.
                If CType(rbl_esProveedor.SelectedValue, Double) = 1 Then
                    lbl_fechaEntrega.Visible = True
                    txt_fechaEntrega.Visible = True
                    lbl_formaPago.Visible = True
                    bus_formaPago.Visible = True
                Else
                    lbl_fechaEntrega.Visible = False
                    txt_fechaEntrega.Visible = False
                    lbl_formaPago.Visible = False
                    bus_formaPago.Visible = False
                End If
            End If
        End Sub

    End Class
End Namespace
