' Edits and searches spare-part catalogue records in a formularioASCX user control, driven by the
' inherited a_enu_estadoFormulario state. s_cambiarEstadoControles restyles the fields for each
' state: it shows the range search boxes in Consultando and enables editing in Creando or
' Duplicando. s_enlazar loads a record by id into the controls and then picks the next state from
' the record's editability and the user's create or edit rights. The Guardar button either saves
' through s_guardarFormulario and asks the host to refresh its grid, or, when consulting, passes
' the SQL filter built by f_str_obtenerFiltro to the host. Labels and help balloons take their
' texts from resource files.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
''' <summary>
''' Fields are split between two data objects. catalogo_repuesto, id_marca, garantiaDias,
''' garantiaHoras, vigente and peso go through cat_catalogo_repuesto. The shared catalogue fields,
''' such as catalogo_codigo, id_familia, codigoInventario, precioVenta and bloquearCostear, go
''' through a cat_catalogo variable that the code reassigns from that same object.
''' </summary>
Public Class controles_seg_cat_catalogo_repuesto
    Inherits formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar, from Aplicacion.f_bol_registroEditable for the loaded uid. When it is
    ''' False, the lookups show the *_aux names instead of selecting an id, and the form ends in
    ''' Inicializando. It is read nowhere else in this class.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    ''' <summary>
    ''' Permite validar algunas caracteristicas al cargar la pagina
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Initialisation runs only on the first request, so the resource texts, ValidChars and
        ' onkeypress attributes set there are not reapplied on each postback.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

#Region "Eventos"

    ''' <summary>
    ''' Evento que se ejecuta al hacer clic en el botón Guardar
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Creating and duplicating both save. The grid refresh and the upp_barra update follow
        ' only when lbl_mensaje is still empty afterwards. s_guardarFormulario leaves the label
        ' empty after it accepts the inventory code, and it throws instead of returning when the
        ' data layer reports an error.
        If a_enu_estadoFormulario = enu_estadoFormulario.Creando Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
            s_guardarFormulario()

            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                ' Requires the master page to hold an UpdatePanel with id upp_barra. Otherwise
                ' FindControl yields Nothing and the Update call throws.
                CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Consultando Then
            ' In Consultando the same button acts as a search: the filter string travels as the
            ' CommandArgument of ActualizaGrilla for the host to apply. In any other state the
            ' click does nothing.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub


#End Region 'Eventos


    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Checked attaches the client-side help balloon handlers from the ToolTip region;
        ' unchecked strips them again.
        If chb_ayudaCampo.Checked = True Then

            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()

        End If
    End Sub


    ''' <summary>
    ''' Permite inicializar controles añadir funcionalidades a controles, etc.
    ''' </summary>
    Public Sub s_inicializarControles()
        ' Each label is looked up by key in res_metadata. Spare-part fields use
        ' cat_catalogo_repuesto_* keys, while the shared catalogue fields use cat_catalogo_* keys.
        lbl_catalogo_repuesto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_catalogo_repuesto")
        lbl_id_marca.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_id_marca")
        lbl_garantiaDias.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_garantiadias")
        lbl_garantiaHoras.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_garantiahoras")
        lbl_vigente.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_vigente")
        lbl_catalogo_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_catalogo_codigo")
        lbl_id_familia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia")
        lbl_id_subTipoCatalogo.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_subtipocatalogo")
        lbl_codigoInventario.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_codigoinventario")
        lbl_precioVenta.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_precioventa")
        lbl_tiempoConsecucion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_tiempoconsecucion")
        lbl_esNacional.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_esnacional")
        lbl_id_unidad.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_unidad")
        lbl_id_impuesto.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_impuesto")
        vlsFormulario.HeaderText = web.f_str_textoDesdeArchivoRecurso("res_metadata", "camposObligatorios")
        ' The integer is concatenated onto the text, so the sub-type lookup receives the literal
        ' filter id_tipoCatalogo=2.
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 2

        lbl_peso.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_repuesto_peso")

        lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_descripcion")
        'textos a nivel de metadata .resx (multidioma)
        lbl_bloquearCostear.Text = Resources.res_metadata.cat_catalogo_bloquearcostear

        ' ValidChars on the filtered text boxes becomes the current culture's currency decimal
        ' separator. For example, under a culture that writes 12,50 the comma is accepted in price
        ' and peso.
        ftb_precioVenta.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator()
        ftb_peso.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator()
        ftb_peso_bus.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator()

        ' The pulsaNumero key handlers are attached only when that separator is a comma. The
        ' search price box passes the separator itself and returns the handler's result, which
        ' lets the browser cancel the key press; the other handlers' results are not returned.
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);" 'para solo aceptar numeros
            txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id,false,false,'" + Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator() + "');" 'para solo aceptar numeros
        End If
        If ftb_peso.ValidChars = "," Then 'si es la coma el separador decimal
            txt_peso.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);" 'para solo aceptar numeros
            txt_peso_bus.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);" 'para solo aceptar numeros
        End If

    End Sub

    ''' <summary>
    ''' Permite inhabilitar o habilitar los controles de captura, esto a nivel colectivo
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base behaviour runs first, then at most one branch below applies. Inicializando sets
        ' the *_blo classes, Consultando the *_bus classes, and Creando or Duplicando the
        ' unsuffixed classes. Any other state leaves the styles as the base set them.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Inicializando Then

            ' The range boxes are hidden and the marca lookup is made non-mandatory before the
            ' _blo styling is applied.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()


            txt_catalogo_repuesto.CssClass = "txt_formulario_blo"
            bus_marca.CssClass = "_blo"
            txt_garantiaDias.CssClass = "txt_entero_blo"
            txt_garantiaHoras.CssClass = "txt_entero_blo"
            rbl_vigente.CssClass = "rbl_blo"
            Dim cat_catalogo As New cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_peso.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
            bus_impuesto.CssClass = "_blo"
            bus_unidad.CssClass = "_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            rbl_bloquearCostear.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Consultando Then
            ' Entering search mode clears every field first, so values left from a loaded record
            ' do not turn into filter criteria.
            s_limpiarControles()

            s_mostrarControlesBusqueda()
            ' bus_marca loses its mandatory flag, so an empty brand does not stop a search from
            ' validating.
            s_quitarPropiedadesEdicion()


            txt_catalogo_repuesto.CssClass = "txt_formulario_bus"
            bus_marca.CssClass = "_bus"
            txt_garantiaDias.CssClass = "txt_entero_bus"
            txt_garantiaHoras.CssClass = "txt_entero_bus"
            rbl_vigente.CssClass = "rbl_bus"
            Dim cat_catalogo As New cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_peso.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            bus_impuesto.CssClass = "_bus"
            bus_unidad.CssClass = "_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            rbl_bloquearCostear.CssClass = "rbl_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Creando Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
            s_ocultarControlesBusqueda()
            ' s_controlesEdicion makes bus_marca mandatory in the form validation group and
            ' rebinds it.
            s_controlesEdicion()


            txt_catalogo_repuesto.CssClass = "txt_formulario"
            bus_marca.CssClass = ""
            txt_garantiaDias.CssClass = "txt_entero"
            txt_garantiaHoras.CssClass = "txt_entero"
            rbl_vigente.CssClass = "rbl"
            Dim cat_catalogo As New cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_peso.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            bus_impuesto.CssClass = ""
            bus_unidad.CssClass = ""
            txt_descripcion.CssClass = "txt_formulario"
            rbl_bloquearCostear.CssClass = "rbl"
            ' Only when no record id is selected does bloquearCostear start at 0; otherwise the
            ' value s_enlazar loaded is kept.
            If Me.a_int_idRegistroSeleccionado = 0 Then
                rbl_bloquearCostear.SelectedValue = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Permite limpiar los controles de captura
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        ' Of the search upper-bound boxes, only txt_peso_bus is cleared here.
        txt_peso_bus.Text = ""
        txt_peso.Text = ""
        txt_catalogo_repuesto.Text = ""
        ' Lookup controls are reset through their own s_limpiar rather than by setting text.
        bus_marca.s_limpiar()
        txt_garantiaDias.Text = ""
        txt_garantiaHoras.Text = ""
        ' Setting SelectedValue to Nothing clears the selection. SelectedValue then reads as an
        ' empty string, which both s_guardarFormulario and f_str_obtenerFiltro treat as no value.
        rbl_vigente.SelectedValue = Nothing
        txt_catalogo_codigo.Text = ""
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""
        txt_tiempoConsecucion.Text = ""
        rbl_esNacional.SelectedValue = Nothing
        bus_unidad.s_limpiar()
        bus_impuesto.s_limpiar()
        ' The description control exposes Texto rather than Text.
        txt_descripcion.Texto = ""
        rbl_bloquearCostear.SelectedValue = Nothing
    End Sub

    ''' <summary>
    ''' Establece el foco sobre el primer control del formulario
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' After the base focus, the client-side focus goes to txt_catalogo_repuesto, the first
        ' field of the form.
        Me.SetFocus(txt_catalogo_repuesto.ClientID)
    End Sub

    ''' <summary>
    ''' Trae de la base de datos el registro con los datos del id pasado por parametro y los asigna a los controles del formulario
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador del registro</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' An id of 0 or below loads nothing and leaves the controls, the selected id and the state
        ' unchanged.
        If p_int_idRegistro > 0 Then
            Dim cat_catalogo_repuesto As New cat_catalogo_repuesto(p_int_idRegistro, web.f_int_usuarioActual)

            'Guardamos el id seleccionado en la propiedad a_int_idRegistroSeleccionado
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The record's uid decides editability under the key cat_catalogo.repuesto. For a
            ' non-editable record, f_str_enlazarAuxiliares is called before the *_aux names are
            ' read below.
            Me.a_str_uid = cat_catalogo_repuesto.f_str_getUid
            Me.m_bol_registroEditable = Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_catalogo.repuesto")
            If Not Me.m_bol_registroEditable Then
                cat_catalogo_repuesto.f_str_enlazarAuxiliares()
            End If

            txt_catalogo_repuesto.Text = cat_catalogo_repuesto.a_str_catalogo_repuesto
            ' An editable record selects the stored id in each lookup and blanks its free text. A
            ' non-editable record only shows the auxiliary name and leaves the lookup's value as
            ' it was.
            If Me.m_bol_registroEditable Then
                bus_marca.ValorSeleccionado = cat_catalogo_repuesto.a_int_id_marca
                bus_marca.a_str_texto = ""
            Else
                bus_marca.a_str_texto = cat_catalogo_repuesto.a_str_marca_aux
            End If
            ' The integers reach Text through implicit conversion, so 30 becomes "30".
            txt_garantiaDias.Text = cat_catalogo_repuesto.a_int_garantiaDias
            txt_garantiaHoras.Text = cat_catalogo_repuesto.a_int_garantiaHoras
            ' Booleans map to radio values "1" and "0", which s_guardarFormulario converts back to
            ' True and False.
            If cat_catalogo_repuesto.a_bol_vigente = True Then
                rbl_vigente.SelectedValue = "1"
            Else
                rbl_vigente.SelectedValue = "0"
            End If
            ' The variable is reassigned from cat_catalogo_repuesto before use, so the shared
            ' catalogue fields below are read through the spare-part object.
            Dim cat_catalogo As New cat_catalogo(p_int_idRegistro, web.f_int_usuarioActual)
            cat_catalogo = cat_catalogo_repuesto
            txt_catalogo_codigo.Text = cat_catalogo.a_str_catalogo_codigo
            If Me.m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = cat_catalogo.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = cat_catalogo.a_str_familia_aux
            End If
            If Me.m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = cat_catalogo.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = cat_catalogo.a_str_subTipoCatalogo_aux
            End If
            If Me.m_bol_registroEditable Then
                bus_unidad.ValorSeleccionado = cat_catalogo.a_int_id_unidad
                bus_unidad.a_str_texto = ""
            Else
                bus_unidad.a_str_texto = cat_catalogo.a_str_unidad_aux
            End If
            If Me.m_bol_registroEditable Then
                bus_impuesto.ValorSeleccionado = cat_catalogo.a_int_id_impuesto
                bus_impuesto.a_str_texto = ""
            Else
                bus_impuesto.a_str_texto = cat_catalogo.a_str_impuesto_aux
            End If


            ' peso is shown in current-culture format. For example, 2.5 becomes 2,5 under a comma
            ' culture, which matches the separator the peso box accepts.
            txt_peso.Text = cat_catalogo_repuesto.a_dbl_peso

            txt_descripcion.Texto = cat_catalogo.a_str_descripcion
            txt_codigoInventario.Text = cat_catalogo.a_str_codigoInventario
            'Sólo muestra 2 decimales pero no elimina decimales ya ingresados
            txt_precioVenta.Text = String.Format("{0:0.00###############}", cat_catalogo.a_dbl_precioVenta)
            txt_tiempoConsecucion.Text = cat_catalogo.a_int_tiempoConsecucion
            If cat_catalogo.a_bol_bloquearCostear Then
                rbl_bloquearCostear.SelectedValue = "1"
            Else
                rbl_bloquearCostear.SelectedValue = "0"
            End If


            If cat_catalogo.a_bol_esNacional Then
                rbl_esNacional.SelectedValue = "1"
            Else
                rbl_esNacional.SelectedValue = "0"
            End If

            ' An editable record with create rights for id 0, or edit rights for an id above 0,
            ' goes to Creando; the save path then updates because the id is non-zero. Any other
            ' combination, and every non-editable record, ends in Inicializando.
            If Me.m_bol_registroEditable Then
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Creando
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Creando
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Inicializando
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Inicializando
            End If


        End If
    End Sub

    ''' <summary>
    ''' Salva o actualiza la informacion de un registro
    ''' </summary>
    Public Sub s_guardarFormulario()
        ' The spare-part object is built for the selected id. Id 0 leads to an insert at the end
        ' of this method, and any other id to an update.
        Dim cat_catalogo_repuesto As New cat_catalogo_repuesto(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim str_resultado As String = ""

        cat_catalogo_repuesto.a_str_catalogo_repuesto = txt_catalogo_repuesto.Text
        ' A ValorSeleccionado of -1 is skipped, leaving the object's loaded id unchanged rather
        ' than cleared. The other lookups below follow the same rule.
        If bus_marca.ValorSeleccionado <> -1 Then
            cat_catalogo_repuesto.a_int_id_marca = bus_marca.ValorSeleccionado
        End If
        If txt_garantiaDias.Text <> "" Then
            ' The text is converted to Integer implicitly, and empty text becomes 0. Non-numeric
            ' text makes the conversion throw.
            cat_catalogo_repuesto.a_int_garantiaDias = txt_garantiaDias.Text
        Else
            cat_catalogo_repuesto.a_int_garantiaDias = 0
        End If
        If txt_garantiaHoras.Text <> "" Then
            cat_catalogo_repuesto.a_int_garantiaHoras = txt_garantiaHoras.Text
        Else
            cat_catalogo_repuesto.a_int_garantiaHoras = 0
        End If


        ' peso defaults to 0 and is overwritten only by non-empty text, parsed in the current
        ' culture. For example, 2,5 under a comma culture gives 2.5.
        cat_catalogo_repuesto.a_dbl_peso = 0
        If txt_peso.Text <> "" Then
            cat_catalogo_repuesto.a_dbl_peso = txt_peso.Text
        End If

        ' The radio value is converted to Boolean implicitly: "1" gives True and "0" gives False.
        ' With no selection, the stored flag is left as loaded.
        If rbl_vigente.SelectedValue <> Nothing Then
            cat_catalogo_repuesto.a_bol_vigente = rbl_vigente.SelectedValue
        End If
        Dim cat_catalogo As New cat_catalogo(Me.a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        ' The code relies on cat_catalogo referring to the spare-part object. The catalogue fields
        ' set below, and the id read after saving, go through this variable, while the insert or
        ' update is called on cat_catalogo_repuesto.
        cat_catalogo = cat_catalogo_repuesto
        cat_catalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text
        ' The inventory code is validated with the current id and the company for cat_catalogo,
        ' and an empty result means valid. Any other result goes into lbl_mensaje and the method
        ' returns before any later field is set or anything is written; imbGuardar_Click reads
        ' that message as failure.
        Dim str_codigoValido As String = Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, Me.a_int_idRegistroSeleccionado,
                                                                  web.f_str_empresaActual("cat_catalogo"))

        If str_codigoValido = "" Then

            cat_catalogo.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else

            lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & str_codigoValido
            Return
        End If
        If bus_familia.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_familia = bus_familia.ValorSeleccionado
        End If
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If
        If bus_unidad.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_unidad = bus_unidad.ValorSeleccionado
        End If
        If bus_impuesto.ValorSeleccionado <> -1 Then
            cat_catalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        End If

        cat_catalogo.a_str_descripcion = txt_descripcion.Texto
        ' An empty price or tiempoConsecucion becomes 0. Non-empty text is converted in the
        ' current culture.
        If txt_precioVenta.Text <> "" Then
            cat_catalogo.a_dbl_precioVenta = txt_precioVenta.Text
        Else
            cat_catalogo.a_dbl_precioVenta = 0
        End If
        If txt_tiempoConsecucion.Text <> "" Then
            cat_catalogo.a_int_tiempoConsecucion = txt_tiempoConsecucion.Text
        Else
            cat_catalogo.a_int_tiempoConsecucion = 0
        End If
        If rbl_bloquearCostear.SelectedValue <> Nothing Then
            cat_catalogo.a_bol_bloquearCostear = rbl_bloquearCostear.SelectedValue
        End If
        If rbl_esNacional.SelectedValue <> Nothing Then
            cat_catalogo.a_bol_esNacional = rbl_esNacional.SelectedValue
        End If

        ' Id 0 inserts with the licence and company. When duplicating, a successful insert is
        ' followed by copying the intermediate-table rows of a_int_idRegistroDuplicar to the new
        ' id, read from cat_catalogo.a_int_id.
        If Me.a_int_idRegistroSeleccionado = 0 Then
            str_resultado = cat_catalogo_repuesto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            If str_resultado = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.Duplicando Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_catalogo.repuesto", Me.a_int_idRegistroDuplicar,
                                                                cat_catalogo.a_int_id, web.f_int_usuarioActual(),
                                                                web.f_str_empresaActual("cat_catalogo.repuesto"), web.f_str_licencia(True))
            End If
        Else
            str_resultado = cat_catalogo_repuesto.f_strActualizar(Nothing)
        End If

        ' A non-empty result from the insert or update is raised as an exception prefixed with
        ' errorGuardar, so imbGuardar_Click never reaches its grid refresh.
        If str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultado)
        Else
            ' After a first insert, the object's id differs from the selected id of 0, so the new
            ' id is stored and the controls are restyled. On an update the ids match and nothing
            ' changes.
            If Me.a_int_idRegistroSeleccionado <> cat_catalogo.a_int_id Then
                Me.a_int_idRegistroSeleccionado = cat_catalogo.a_int_id
                Me.s_cambiarEstadoControles()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Obtiene un filtro con base a los datos ingresados en los controles del esquema de búsqueda
    ''' </summary>
    ''' <returns>Un string con el filtro a aplicar</returns>
    Public Overrides Function f_str_obtenerFiltro() As String
        'permite realizar busquedas a la base de datos conforme a los datos ingresados en el formulario
        Dim str_filtro As String
        ' The filter starts from the always-true 1=1, so every criterion can be appended as " and
        ' ..." in any order. An empty form yields just 1=1, which matches every row.
        str_filtro = "1=1"

        If txt_catalogo_repuesto.Text <> "" Then
            ' Text criteria use LIKE with % on both sides and double any single quote. For
            ' example, O'Ring becomes like '%O''Ring%'.
            str_filtro = str_filtro & " and [catalogo.repuesto] like '%" & txt_catalogo_repuesto.Text.Replace("'", "''") & "%'"
        End If
        If bus_marca.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_marca] =" & bus_marca.ValorSeleccionado
        End If
        ' Each numeric range pairs the main box as the lower bound (>=) with its _bus box as the
        ' upper bound (<=), and a bound is added only when IsNumeric accepts its text. For
        ' example, 10 and 20 in the garantiaDias boxes give [garantiaDias] >= 10 and
        ' [garantiaDias] <= 20.
        If txt_garantiaDias.Text <> "" AndAlso IsNumeric(txt_garantiaDias.Text) Then
            str_filtro = str_filtro & " and [garantiaDias] >= " & txt_garantiaDias.Text
        End If
        If txt_garantiaDias_bus.Text <> "" AndAlso IsNumeric(txt_garantiaDias_bus.Text) Then
            str_filtro = str_filtro & " and [garantiaDias] <= " & txt_garantiaDias_bus.Text
        End If
        If txt_garantiaHoras.Text <> "" AndAlso IsNumeric(txt_garantiaHoras.Text) Then
            str_filtro = str_filtro & " and [garantiaHoras] >= " & txt_garantiaHoras.Text
        End If
        If txt_garantiaHoras_bus.Text <> "" AndAlso IsNumeric(txt_garantiaHoras_bus.Text) Then
            str_filtro = str_filtro & " and [garantiaHoras] <= " & txt_garantiaHoras_bus.Text
        End If

        ' A radio list adds an equality only when something is selected, and its "1" or "0" value
        ' goes straight into the SQL.
        If rbl_vigente.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [vigente] = " & rbl_vigente.SelectedValue
        End If
        If txt_catalogo_codigo.Text <> "" Then
            ' The shared catalogue columns carry the cat_catalogo_repuesto_ prefix, unlike the
            ' spare-part columns [catalogo.repuesto], [id_marca], [garantiaDias], [vigente] and
            ' [peso].
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_familia.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_id_familia] =" & bus_familia.ValorSeleccionado
        End If
        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        End If
        If txt_codigoInventario.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        End If
        If txt_precioVenta.Text <> "" AndAlso IsNumeric(txt_precioVenta.Text) Then 'Rango precio
            ' Price bounds are parsed as Double in the current culture and written back in
            ' invariant format. For example, 12,5 typed under a comma culture appears as 12.5 in
            ' the SQL.
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_precioVenta] >= " & CDbl(txt_precioVenta.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_precioVenta_bus.Text <> "" AndAlso IsNumeric(txt_precioVenta_bus.Text) Then 'Rango precio
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_precioVenta] <= " & CDbl(txt_precioVenta_bus.Text).ToString(Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_tiempoConsecucion.Text <> "" AndAlso IsNumeric(txt_tiempoConsecucion.Text) Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_tiempoConsecucion] >= " & txt_tiempoConsecucion.Text
        End If
        If txt_tiempoConsecucion_bus.Text <> "" AndAlso IsNumeric(txt_tiempoConsecucion_bus.Text) Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_tiempoConsecucion] <= " & txt_tiempoConsecucion_bus.Text
        End If

        ' The peso bounds instead replace a comma with a dot in the raw text, so 2,5 becomes 2.5.
        ' IsNumeric checks the text before that replacement.
        If txt_peso.Text <> "" AndAlso IsNumeric(txt_peso.Text) Then
            str_filtro = str_filtro & " and [peso] >=" & txt_peso.Text.Replace(",", ".")
        End If

        If txt_peso_bus.Text <> "" AndAlso IsNumeric(txt_peso_bus.Text) Then
            str_filtro = str_filtro & " and [peso] <= " & txt_peso_bus.Text.Replace(",", ".")
        End If

        If rbl_esNacional.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_esNacional] = " & rbl_esNacional.SelectedValue
        End If
        If bus_unidad.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_id_unidad] =" & bus_unidad.ValorSeleccionado
        End If
        If bus_impuesto.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_id_impuesto] =" & bus_impuesto.ValorSeleccionado
        End If
        If txt_descripcion.Texto <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_descripcion] like '%" & txt_descripcion.Texto.Replace("'", "''") & "%'"
        End If
        If rbl_bloquearCostear.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_repuesto_bloquearCostear] = " & rbl_bloquearCostear.SelectedValue
        End If


        ' imbGuardar_Click sends this string to the host as the ActualizaGrilla command argument.
        Return str_filtro
    End Function

#Region "ToolTip"

    ''' <summary>
    ''' Establece los toolTip para los controles
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' Each text box gets onclick and onfocus handlers that call s_mostrarBocadillo with its
        ' res_campoAyuda text inside a single-quoted JavaScript string. Its onblur and onkeypress
        ' handlers hide tbl_bocadillo. Lookups receive their text through textoBocadillo instead.
        txt_catalogo_repuesto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_catalogo_repuesto & "')"
        txt_catalogo_repuesto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_catalogo_repuesto & "')"
        txt_catalogo_repuesto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_repuesto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_marca.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_repuesto_id_marca

        txt_garantiaDias.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiadias & "')"
        txt_garantiaDias.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiadias & "')"
        txt_garantiaDias.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaDias.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaHoras.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiahoras & "')"
        txt_garantiaHoras.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_garantiahoras & "')"
        txt_garantiaHoras.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaHoras.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' Radio lists get no onblur. On mouse over they set document.onmousedown to null, and on
        ' mouse out they restore ocultar_bocadillo, so that handler is off while the pointer is
        ' over the list.
        rbl_vigente.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_vigente & "')"
        rbl_vigente.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_repuesto_vigente & "')"
        rbl_vigente.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_vigente.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"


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
        txt_precioVenta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoConsecucion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoConsecucion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        rbl_esNacional.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esNacional.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
        bus_unidad.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_unidad
        bus_impuesto.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_impuesto
        ' The description control takes its balloon text from web.f_str_textoDesdeArchivoRecurso,
        ' through its own TextoBocadillo property.
        txt_descripcion.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_descripcion")
        'textos del bocadillo a nivel de campoAyuda .resx (multidioma)

        rbl_bloquearCostear.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_bloquearCostear.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Quita los toolTip para los controles
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        ' Only onclick and onfocus are emptied. The onblur and onkeypress hiding handlers, and the
        ' radio lists' onmouseover and onmouseout, remain as set.
        txt_catalogo_repuesto.Attributes("onclick") = ""
        txt_catalogo_repuesto.Attributes("onfocus") = ""
        bus_marca.textoBocadillo = ""

        txt_garantiaDias.Attributes("onclick") = ""
        txt_garantiaDias.Attributes("onfocus") = ""
        txt_garantiaHoras.Attributes("onclick") = ""
        txt_garantiaHoras.Attributes("onfocus") = ""

        rbl_vigente.Attributes("onclick") = ""
        rbl_vigente.Attributes("onfocus") = ""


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
#End Region 'ToolTip

#Region "Esquema busqueda"

    ''' <summary>
    ''' Shows the upper-bound boxes and their desde and a labels for the five range fields:
    ''' garantiaDias, garantiaHoras, precioVenta, peso and tiempoConsecucion. The lower bound is the
    ''' normal edit box, which f_str_obtenerFiltro reads.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
        'Campos con rango para la búsqueda

        '********garantiaDias******************

        lbl_garantiaDias_busDesde.Text = Resources.res_controles.desde
        lbl_garantiaDias_busA.Text = Resources.res_controles.a
        lbl_garantiaDias_busDesde.Visible = True
        lbl_garantiaDias_busA.Visible = True
        txt_garantiaDias_bus.Visible = True
        '*********garantiaHoras******************

        lbl_garantiaHoras_busDesde.Text = Resources.res_controles.desde
        lbl_garantiaHoras_busA.Text = Resources.res_controles.a
        lbl_garantiaHoras_busDesde.Visible = True
        lbl_garantiaHoras_busA.Visible = True
        txt_garantiaHoras_bus.Visible = True

        '******Precio Venta**************
        lbl_precioVenta_busDesde.Text = Resources.res_controles.desde
        lbl_precioVenta_busA.Text = Resources.res_controles.a
        lbl_precioVenta_busDesde.Visible = True
        lbl_precioVenta_busA.Visible = True
        txt_precioVenta_bus.Visible = True
        '******Peso**************
        lbl_peso_busDesde.Text = Resources.res_controles.desde
        lbl_peso_busA.Text = Resources.res_controles.a
        lbl_peso_busDesde.Visible = True
        lbl_peso_busA.Visible = True
        txt_peso_bus.Visible = True
        '******Tiempo Consecucion**************
        lbl_tiempoConsecucion_busDesde.Text = Resources.res_controles.desde
        lbl_tiempoConsecucion_busA.Text = Resources.res_controles.a
        lbl_tiempoConsecucion_busDesde.Visible = True
        lbl_tiempoConsecucion_busA.Visible = True
        txt_tiempoConsecucion_bus.Visible = True

    End Sub

    ''' <summary>
    ''' Hides the same five sets of range controls without clearing their text.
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

        lbl_peso_busDesde.Visible = False
        lbl_peso_busA.Visible = False
        txt_peso_bus.Visible = False

    End Sub

#End Region 'Esquema Busqueda 

    ''' <summary>
    ''' bus_marca becomes mandatory in the form validation group and is rebound; no other lookup
    ''' gets this setting here.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_marca.a_str_grupoValidacion = "form"
        bus_marca.a_bln_obligatorio = True
        bus_marca.s_enlazar()
    End Sub

    ''' <summary>
    ''' Only the mandatory flag is reversed; the validation group stays as s_controlesEdicion set
    ''' it.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()
        bus_marca.a_bln_obligatorio = False

    End Sub

End Class
End Namespace
