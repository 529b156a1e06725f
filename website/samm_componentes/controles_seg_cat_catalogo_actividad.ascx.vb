' Drives an activity catalogue entry form with four modes: read-only display, search, insert/edit
' and duplicate. s_enlazar loads a record by id into the controls. It decides from editability and
' permissions whether the form edits or only shows, and s_cambiarEstadoControles then restyles and
' reconfigures the controls for the current mode. The save button either writes the controls back
' through s_guardarFormulario or, in search mode, sends the text built by f_str_obtenerFiltro to
' the grid through OnActualizaGrilla. The selected record id and a_enu_estadoFormulario are the
' state shared across these steps. s_inicializarControles must run once before any of them,
' because it sets the labels, decimal handling, field visibility and lookup configuration.
Imports controles
Imports samm_logica
Imports System.Web.UI.WebControls
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_seg_cat_catalogo_actividad
    Inherits website.samm_web.formularioASCX
    ''' <summary>
    ''' Set only in s_enlazar from the record's uid. When False, the lookups show stored auxiliary
    ''' text instead of a selected id, and the form is forced into MOSTRAR. Being an ordinary field,
    ''' it keeps its value only within the request in which s_enlazar ran.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
    ''' <summary>
    ''' Carga inicial del componente.
    ''' </summary>
    ''' <param name="sender">Objeto que llama al procedimiento.</param>
    ''' <param name="e">Colección de parámetros.</param>
    ''' <remarks>
    ''' </remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs only on the first request. Postbacks do not reapply the labels, decimal-separator
        ' handling, field hiding or family lookup binding set up there.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub
    ''' <summary>
    ''' Click en el botón guardar.
    ''' </summary>
    ''' <param name="sender">Objeto que llama al procedimiento.</param>
    ''' <param name="e">Colección de parámetros.</param>
    ''' <remarks></remarks>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' Edits of existing records also arrive here as INSERTAR, because s_enlazar sets that
        ' state for editable records with an id. In MOSTRAR mode the button does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR Or a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
            s_guardarFormulario()

            ' s_guardarFormulario leaves lbl_mensaje empty only when the inventory code passed
            ' validation; insert or update failures throw instead. So the grid refresh and toolbar
            ' update below happen only after a successful save.
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
                ' The master page must contain an UpdatePanel with ID upp_barra; if it does not,
                ' FindControl yields Nothing and the Update call fails with a null reference.
                CType(Page.Master.FindControl("upp_barra"), System.Web.UI.UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            ' In search mode nothing is saved; the filter string travels as the CommandArgument of
            ' the event raised to the grid.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub
    ''' <summary>
    ''' Activación-desactivación de los bocadillos de ayuda al usuario
    ''' </summary>
    ''' <param name="sender">Objeto que llama el procedimiento</param>
    ''' <param name="e">Colección de parámetros.</param>
    ''' <remarks></remarks>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        ' Adds or removes client-side help bubble handlers on every field; see
        ' establecerToolTipAyuda and quitarToolTipAyuda.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If

    End Sub
    ''' <summary>
    ''' Inicializa los elementos necesarios en la carga del componente.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()

        lbl_catalogo_actividad.Text = Resources.res_metadata.cat_catalogo_actividad_catalogo_actividad

        lbl_esProductiva.Text = Resources.res_metadata.cat_catalogo_actividad_esproductiva

        lbl_duracionEstimada.Text = Resources.res_metadata.cat_catalogo_actividad_duracionestimada
        ' Both the edit box and the upper-bound search box accept the culture's currency decimal
        ' separator, for example ',' under a Spanish culture and '.' under en-US.
        ftb_duracionEstimada.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_duracionEstimada_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        'Se quita el iif por el error de la coma decimal en english
        If ftb_duracionEstimada.ValidChars = "," Then
            ' With a comma separator the client pulsaNumero function filters keystrokes.
            ' establecerToolTipAyuda repeats this check when it rewrites onkeypress, so the
            ' numeric handling is not lost when help is switched on.
            txt_duracionEstimada.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
            txt_duracionEstimada_bus.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If


        lbl_procedimiento.Text = Resources.res_metadata.cat_catalogo_actividad_procedimiento

        lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
        lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
        lbl_id_unidad.Text = Resources.res_metadata.cat_catalogo_id_unidad
        lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto
        lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

        'Cambiamos el filtro del bus_subTipoCatalogo a la de actividad
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 3
        ' This label text is looked up by resource file and key name through the web helper, not
        ' through a strongly typed resource property.
        lbl_descripcion.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_descripcion")

        lbl_dias_garantia.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", "cat_catalogo_actividad_dias_duracion")
        'Se quita el iif por el error de la coma decimal en english
        If ftb_diasGarantia.ValidChars = "," Then
            txt_dias_garantia.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If
        lbl_bloquearCostear.Text = Resources.res_metadata.cat_catalogo_bloquearcostear

        'Se quita el iif por el error de la coma decimal en english
        ftb_precioVenta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' The price range uses the same culture-dependent decimal rule as the duration fields
        ' above.
        ftb_precioVenta_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        If ftb_precioVenta.ValidChars = "," Then
            txt_precioVenta.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
            txt_precioVenta_bus.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id);")
        End If
        ' Applies the per-company field visibility configuration; see s_ocultarSeleccionados.
        s_ocultarSeleccionados()

        bus_familia.a_bol_recursivArbol = True
        bus_familia.a_bol_recursivoTodoelArbol = True
        ' The family lookup is set to recursive, whole-tree mode before binding, so both flags
        ' must be set before s_enlazar is called.
        bus_familia.s_enlazar()

    End Sub
    ''' <summary>
    ''' Cambia el estado del formulario y de los controles en función de éste
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base class runs first. Each block below then uses a CSS suffix for the mode: "_blo"
        ' for read-only, "_bus" for search, and the plain class for editing.
        MyBase.s_cambiarEstadoControles()
        If a_enu_estadoFormulario = enu_estadoFormulario.MOSTRAR Then
            ' Display mode hides the range-search boxes and clears the obligatory flags, so no
            ' required-field validation applies to a read-only record.
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_catalogo_actividad.CssClass = "txt_formulario_blo"
            rbl_esProductiva.CssClass = "rbl_blo"
            txt_duracionEstimada.CssClass = "txt_numero_blo"
            txt_procedimiento.CssClass = "txt_formulario_blo"
            Dim odat_serieNumeroDocto As New capadatos.samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_dias_garantia.CssClass = "txt_numero_blo"
            bus_unidad.CssClass = "_blo"
            bus_impuesto.CssClass = "_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            rbl_bloquearCostear.CssClass = "rbl_blo"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR Then
            ' Clearing first prevents the values of a previously shown record from becoming search
            ' criteria in f_str_obtenerFiltro.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()


            txt_catalogo_actividad.CssClass = "txt_formulario_bus"
            rbl_esProductiva.CssClass = "rbl_bus"
            txt_duracionEstimada.CssClass = "txt_numero_bus"
            txt_procedimiento.CssClass = "txt_formulario_bus"

            Dim odat_serieNumeroDocto As New capadatos.samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_dias_garantia.CssClass = "txt_numero_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            bus_unidad.CssClass = "_bus"
            bus_impuesto.CssClass = "_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            rbl_bloquearCostear.CssClass = "rbl_bus"
        End If
        ' s_controlesEdicion marks the subtype, tax and unit lookups as obligatory in validation
        ' group "form" and rebinds them.
        If a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR Or a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            txt_catalogo_actividad.CssClass = "txt_formulario"
            rbl_esProductiva.CssClass = "rbl"
            txt_duracionEstimada.CssClass = "txt_numero"
            txt_procedimiento.CssClass = "txt_formulario"
            txt_dias_garantia.CssClass = "txt_numero"

            Dim odat_serieNumeroDocto As New capadatos.samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            bus_unidad.CssClass = ""
            bus_impuesto.CssClass = ""
            txt_descripcion.CssClass = "txt_formulario"
            rbl_bloquearCostear.CssClass = "rbl"
            ' Applies only when the selected id is 0; records that have an id keep the value
            ' loaded by s_enlazar.
            If a_int_idRegistroSeleccionado = 0 Then
                'Cuando es uno nuevo se pone por defecto en desbloqueado tal y como se determino en el
                'punto 42 de la 31
                rbl_bloquearCostear.SelectedValue = "0"
            End If
        End If

    End Sub
    ''' <summary>
    ''' Limpia los controles del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub s_limpiarControles()
        ' Text boxes use Text, editor controls use Texto, and lookups reset through their own
        ' s_limpiar.
        txt_catalogo_actividad.Text = ""
        rbl_esProductiva.SelectedValue = Nothing
        txt_duracionEstimada.Text = ""
        txt_procedimiento.Texto = ""

        txt_catalogo_codigo.Text = ""
        bus_familia.s_limpiar()
        bus_subTipoCatalogo.s_limpiar()
        txt_codigoInventario.Text = ""
        txt_precioVenta.Text = ""
        bus_unidad.s_limpiar()
        bus_impuesto.s_limpiar()
        txt_descripcion.Texto = ""

        txt_dias_garantia.Text = ""
        rbl_bloquearCostear.SelectedValue = Nothing
    End Sub
    ''' <summary>
    ''' Quita y pone el foco del formulario en un control.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Focus()
        ' After the base focus logic, focus is requested for the activity name box by its client
        ' id.
        MyBase.Focus()
        Me.SetFocus(txt_catalogo_actividad.ClientID)
    End Sub
    ''' <summary>
    ''' Recupera el formulario con el número de registro que se le pasa.
    ''' </summary>
    ''' <param name="p_int_idRegistro">Identificador de registro a recuperar</param>
    ''' <remarks></remarks>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of 0 or below leave the controls, the selected id and the form state unchanged.
        If p_int_idRegistro > 0 Then

            Dim odat_seriedocto As New capadatos.samm_datos.cat_catalogo_actividad(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = odat_seriedocto.f_str_getUid
            ' Editability is decided by the application layer from the record uid and the entity
            ' name "cat_catalogo.actividad".
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.actividad")
            If Not m_bol_registroEditable Then
                ' Read-only records load their auxiliary descriptions, because the lookups below
                ' show those texts instead of selected ids.
                odat_seriedocto.f_str_enlazarAuxiliares()
            End If

            txt_catalogo_actividad.Text = odat_seriedocto.a_str_catalogo_actividad


            ' The Boolean is mapped to the radio list values "1" and "0", which
            ' s_guardarFormulario converts back.
            If odat_seriedocto.a_bol_esProductiva Then
                rbl_esProductiva.SelectedValue = "1"
            Else
                rbl_esProductiva.SelectedValue = "0"
            End If

            ' "{0:F}" gives two decimals in the current culture; for example 1.5 becomes "1.50"
            ' under en-US and "1,50" under a Spanish culture.
            txt_duracionEstimada.Text = String.Format("{0:F}", odat_seriedocto.a_dbl_duracionEstimada)
            txt_procedimiento.Texto = odat_seriedocto.a_str_procedimiento

            Dim odat_serieNumeroDocto As New capadatos.samm_datos.cat_catalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            ' The variable is reassigned from odat_seriedocto, so the base catalogue fields below
            ' are read through the activity record just loaded.
            odat_serieNumeroDocto = odat_seriedocto

            txt_catalogo_codigo.Text = odat_serieNumeroDocto.a_str_catalogo_codigo
            ' Editable records select the id in each lookup and clear the display text. Read-only
            ' records set only the auxiliary text, leaving the lookup selection as it was.
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = odat_serieNumeroDocto.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = odat_serieNumeroDocto.a_str_familia_aux
            End If
            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = odat_serieNumeroDocto.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = odat_serieNumeroDocto.a_str_subTipoCatalogo_aux
            End If
            If m_bol_registroEditable Then
                bus_unidad.ValorSeleccionado = odat_serieNumeroDocto.a_int_id_unidad
                bus_unidad.a_str_texto = ""
            Else
                bus_unidad.a_str_texto = odat_serieNumeroDocto.a_str_unidad_aux
            End If

            If m_bol_registroEditable Then
                bus_impuesto.ValorSeleccionado = odat_serieNumeroDocto.a_int_id_impuesto
                bus_impuesto.a_str_texto = ""
            Else
                bus_impuesto.a_str_texto = odat_serieNumeroDocto.a_str_impuesto_aux
            End If

            ' The integer is converted implicitly to the text box string.
            txt_dias_garantia.Text = odat_seriedocto.a_int_dias_garantia

            txt_codigoInventario.Text = odat_serieNumeroDocto.a_str_codigoInventario
            txt_precioVenta.Text = String.Format("{0:F}", odat_serieNumeroDocto.a_dbl_precioVenta)
            ' Because the id is above 0 here, edit mode requires a_bln_puedeEditar; without that
            ' permission, or when the record is not editable, the form shows read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.INSERTAR
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.MOSTRAR
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.MOSTRAR
            End If

            txt_descripcion.Texto = odat_serieNumeroDocto.a_str_descripcion

            If (odat_serieNumeroDocto.a_bol_bloquearCostear) Then
                rbl_bloquearCostear.SelectedValue = "1"
            Else
                rbl_bloquearCostear.SelectedValue = "0"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Manda guardar un Catalogo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_guardarFormulario()

        ' With a selected id of 0 this builds a new record; otherwise it builds the existing one,
        ' whose unchanged properties are kept.
        Dim odat_catalogo_actividad As New capadatos.samm_datos.cat_catalogo_actividad(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim ostr_resultado As String = ""

        'Catalogo

        odat_catalogo_actividad.a_str_catalogo_actividad = txt_catalogo_actividad.Text

        ' VB treats Nothing as an empty string, so no selection skips the assignment. The string
        ' is converted to Boolean, so "1" gives True and "0" gives False.
        If rbl_esProductiva.SelectedValue <> Nothing Then
            odat_catalogo_actividad.a_bol_esProductiva = rbl_esProductiva.SelectedValue
        End If

        If txt_duracionEstimada.Text <> "" Then
            ' CDbl parses with the current culture: under a Spanish culture "2,5" gives 2.5. An
            ' empty box stores 0.
            odat_catalogo_actividad.a_dbl_duracionEstimada = CDbl(txt_duracionEstimada.Text)
        Else
            odat_catalogo_actividad.a_dbl_duracionEstimada = 0.0
        End If
        odat_catalogo_actividad.a_str_procedimiento = txt_procedimiento.Texto

        'Catalogo
        Dim odat_Catalogo As New capadatos.samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        ' As in s_enlazar, the base catalogue fields are assigned through this variable after it
        ' is reassigned from the activity object.
        odat_Catalogo = odat_catalogo_actividad

        odat_Catalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text

        ' An empty box leaves the property unchanged, so on update the stored value is kept.
        If txt_dias_garantia.Text <> "" Then
            odat_catalogo_actividad.a_int_dias_garantia = CInt(txt_dias_garantia.Text)
        End If
        ' Validation is scoped to the current company for "cat_catalogo" and excludes the record's
        ' own id. A non-empty message stops the save before any insert or update, and the message
        ' is shown in lbl_mensaje. Clearing lbl_mensaje on success is what lets imbGuardar_Click
        ' refresh the grid.
        Dim ostr_mensaje As String = samm_logica.Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, samm_web.web.f_str_empresaActual("cat_catalogo"))
        If ostr_mensaje = "" Then
            odat_Catalogo.a_str_codigoInventario = txt_codigoInventario.Text
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & ostr_mensaje
            Exit Sub
        End If

        ' -1 means nothing is selected in the lookup; the property then keeps its previous value.
        If bus_familia.ValorSeleccionado <> -1 Then
            odat_Catalogo.a_int_id_familia = bus_familia.ValorSeleccionado
        End If

        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            odat_Catalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If

        If bus_unidad.ValorSeleccionado <> -1 Then
            odat_Catalogo.a_int_id_unidad = bus_unidad.ValorSeleccionado
        End If

        If bus_impuesto.ValorSeleccionado <> -1 Then
            odat_Catalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        End If

        odat_Catalogo.a_str_descripcion = txt_descripcion.Texto

        If txt_precioVenta.Text <> "" Then
            odat_Catalogo.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
        Else
            odat_Catalogo.a_dbl_precioVenta = 0
        End If
        If rbl_bloquearCostear.SelectedValue <> Nothing Then
            ' CBool on the radio value: "1" gives True and "0" gives False.
            odat_Catalogo.a_bol_bloquearCostear = CBool(rbl_bloquearCostear.SelectedValue)
        End If


        If a_int_idRegistroSeleccionado = 0 Then
            ' Id 0 means insert. After a successful insert in DUPLICAR mode, related intermediate
            ' rows are copied from a_int_idRegistroDuplicar to the new id read from
            ' odat_Catalogo.a_int_id.
            ostr_resultado = odat_catalogo_actividad.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
            If a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR AndAlso ostr_resultado = "" Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_catalogo.actividad", a_int_idRegistroDuplicar, odat_Catalogo.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("cat_catalogo.actividad"), samm_web.web.f_str_licencia(True))
            End If
        Else
            ' Any other id updates the existing record.
            ostr_resultado = odat_catalogo_actividad.f_strActualizar(Nothing)
        End If

        If ostr_resultado <> "" Then

            ' imbGuardar_Click does not catch this exception, so it propagates to the page and the
            ' grid is not refreshed.
            Throw New Exception(Resources.res_mensajes.errorGuardar & ostr_resultado)

        End If

        ' The ids differ only after an insert; the new id is stored and the control state is
        ' reapplied for it. Updates leave the ids equal and skip the restyle.
        If a_int_idRegistroSeleccionado <> odat_Catalogo.a_int_id Then
            a_int_idRegistroSeleccionado = odat_Catalogo.a_int_id
            s_cambiarEstadoControles()
        End If


    End Sub
    ''' <summary>
    ''' Devuelve el filtro a aplicar en función de los datos introducidos en el formulario.
    ''' </summary>
    ''' <returns>Filtro a aplicar.</returns>
    ''' <remarks></remarks>
    Public Overrides Function f_str_obtenerFiltro() As String

        ' Starting with "1=1" lets every criterion be appended with " and". Example: the name
        ' O'Neil gives "1=1 and [catalogo.actividad] like '%O''Neil%'", because the quote is
        ' doubled.
        Dim ostr_filtro As String = "1=1"

        If txt_catalogo_actividad.Text <> "" Then
            ostr_filtro = ostr_filtro & " and [catalogo.actividad] like '%" & txt_catalogo_actividad.Text.Replace("'", "''") & "%'"
        End If

        If rbl_esProductiva.SelectedValue <> "" Then
            ostr_filtro = ostr_filtro & " and [esProductiva] = " & rbl_esProductiva.SelectedValue
        End If

        If txt_duracionEstimada.Text <> "" Then
            ' The main box is the lower bound and the _bus box the upper bound. A comma becomes a
            ' dot before Val, so "2,5" gives 2.5, written invariantly as "2.5". Val stops at the
            ' first character it cannot read, so "abc" gives 0.
            ostr_filtro = ostr_filtro & " and [duracionEstimada] >= " & Val(txt_duracionEstimada.Text.Replace(",", ".")).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_duracionEstimada_bus.Text <> "" Then
            ostr_filtro = ostr_filtro & " and [duracionEstimada] <= " & Val(txt_duracionEstimada_bus.Text.Replace(",", ".")).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If txt_procedimiento.Texto <> "" Then
            ostr_filtro = ostr_filtro & " and [procedimiento] like '%" & txt_procedimiento.Texto.Replace("'", "''") & "%'"
        End If

        If txt_catalogo_codigo.Text <> "" Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' Lookups add an equality criterion only when something is selected; -1 means no
        ' selection.
        If bus_familia.ValorSeleccionado <> -1 Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_id_familia] =" & bus_familia.ValorSeleccionado
        End If

        If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        End If

        If txt_codigoInventario.Text <> "" Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        End If

        If txt_precioVenta.Text <> "" Then
            ' Price uses the same lower and upper bound scheme as duration.
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_precioVenta] >= " & Val(txt_precioVenta.Text.Replace(",", ".")).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If txt_precioVenta_bus.Text <> "" Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_precioVenta] <= " & Val(txt_precioVenta_bus.Text.Replace(",", ".")).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        If bus_unidad.ValorSeleccionado <> -1 Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_id_unidad] =" & bus_unidad.ValorSeleccionado
        End If

        If bus_impuesto.ValorSeleccionado <> -1 Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_id_impuesto] =" & bus_impuesto.ValorSeleccionado
        End If

        If txt_descripcion.Texto <> "" Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_descripcion] like '%" & txt_descripcion.Texto.Replace("'", "''") & "%'"
        End If

        ' The radio value "1" or "0" is inserted as is, giving an equality on the Boolean column.
        If rbl_bloquearCostear.SelectedValue <> "" Then
            ostr_filtro = ostr_filtro & " and [cat_catalogo_actividad_bloquearCostear] = " & rbl_bloquearCostear.SelectedValue
        End If

        If txt_dias_garantia.Text <> "" Then
            ' Days of guarantee is matched exactly, using Val of the text written in invariant
            ' format.
            ostr_filtro = ostr_filtro & "and [dias_garantia]=" & Val(txt_dias_garantia.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        Return ostr_filtro
    End Function

    ''' <summary>
    ''' Establece el contenido del tooltip para cada control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub establecerToolTipAyuda()


        ' Each plain field gets four handlers: click and focus show the bubble with the help text
        ' as a single-quoted script literal, while blur and keypress hide the element
        ' 'tbl_bocadillo'.
        txt_catalogo_actividad.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_catalogo_actividad & "')")
        txt_catalogo_actividad.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_catalogo_actividad & "')")
        txt_catalogo_actividad.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_catalogo_actividad.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        rbl_esProductiva.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_esproductiva & "')")
        rbl_esProductiva.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_esproductiva & "')")
        ' While the pointer is over the radio list, document.onmousedown is cleared so clicking an
        ' option does not close the bubble. It is restored to ocultar_bocadillo on mouseout.
        rbl_esProductiva.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_esProductiva.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

        txt_duracionEstimada.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_duracionestimada & "')")
        txt_duracionEstimada.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_actividad_duracionestimada & "')")
        txt_duracionEstimada.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        ' Attributes.Add replaces any earlier onkeypress, so the pulsaNumero call from
        ' s_inicializarControles is appended again here when the separator is a comma.
        txt_duracionEstimada.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');" & If(ftb_duracionEstimada.ValidChars = ",", " return pulsaNumero(event,this.id);", ""))

        ' Editor and lookup controls receive the help text through their own property instead of
        ' script attributes.
        txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.cat_catalogo_actividad_procedimiento

        txt_catalogo_codigo.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')")
        txt_catalogo_codigo.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')")
        txt_catalogo_codigo.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_catalogo_codigo.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")

        bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_familia

        bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo

        txt_codigoInventario.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')")
        txt_codigoInventario.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')")
        txt_codigoInventario.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        txt_codigoInventario.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');")


        txt_precioVenta.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')")
        txt_precioVenta.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')")
        txt_precioVenta.Attributes.Add("onblur", "javascript: ocultar('tbl_bocadillo');")
        ' Price keeps its comma keystroke filter for the same reason as duration.
        txt_precioVenta.Attributes.Add("onkeypress", "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", ""))
        bus_impuesto.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_impuesto

        ' As with its label, the description help is read by resource file and key name.
        txt_descripcion.TextoBocadillo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_descripcion")

        bus_unidad.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_unidad

        rbl_bloquearCostear.Attributes.Add("onclick", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')")
        rbl_bloquearCostear.Attributes.Add("onfocus", "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')")
        rbl_bloquearCostear.Attributes.Add("onmouseover", "document.onmousedown = null;")
        rbl_bloquearCostear.Attributes.Add("onmouseout", "document.onmousedown=ocultar_bocadillo;")

    End Sub

    ''' <summary>
    ''' Quita el contenido del tooltip para cada control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub quitarToolTipAyuda()

        ' Attributes.Add replaces the existing value, so the tooltip no longer opens. The onblur
        ' and onkeypress handlers stay in place; they hide it and keep any decimal-comma handling.
        txt_catalogo_actividad.Attributes.Add("onclick", "")
        txt_catalogo_actividad.Attributes.Add("onfocus", "")

        rbl_esProductiva.Attributes.Add("onclick", "")
        rbl_esProductiva.Attributes.Add("onfocus", "")

        txt_duracionEstimada.Attributes.Add("onclick", "")
        txt_duracionEstimada.Attributes.Add("onfocus", "")
        txt_procedimiento.TextoBocadillo = ""

        txt_catalogo_codigo.Attributes.Add("onclick", "")
        txt_catalogo_codigo.Attributes.Add("onfocus", "")

        bus_familia.textoBocadillo = ""

        bus_subTipoCatalogo.textoBocadillo = ""

        txt_codigoInventario.Attributes.Add("onclick", "")
        txt_codigoInventario.Attributes.Add("onfocus", "")

        txt_precioVenta.Attributes.Add("onclick", "")
        txt_precioVenta.Attributes.Add("onfocus", "")
        bus_unidad.textoBocadillo = ""

        bus_impuesto.textoBocadillo = ""

        txt_descripcion.TextoBocadillo = ""

        rbl_bloquearCostear.Attributes.Add("onclick", "")
        rbl_bloquearCostear.Attributes.Add("onfocus", "")

        txt_dias_garantia.Attributes.Add("onclick", "")

    End Sub

    ''' <summary>
    ''' Muestra los controles necesarios para realizar la búsqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_mostrarControlesBusqueda()
        ' Search mode shows a from/to pair for duration and price; the original boxes act as
        ' "from" and the _bus boxes as "to" in f_str_obtenerFiltro.
        lbl_duracionEstimada_busDesde.Text = Resources.res_controles.desde
        lbl_duracionEstimada_busA.Text = Resources.res_controles.a

        lbl_duracionEstimada_busDesde.Visible = True
        lbl_duracionEstimada_busA.Visible = True
        txt_duracionEstimada_bus.Visible = True

        lbl_precioVenta_busDesde.Text = Resources.res_controles.desde
        lbl_precioVenta_busA.Text = Resources.res_controles.a

        lbl_precioVenta_busDesde.Visible = True
        lbl_precioVenta_busA.Visible = True
        txt_precioVenta_bus.Visible = True
    End Sub
    ''' <summary>
    ''' Oculta los controles utilizados para la búsqueda
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_ocultarControlesBusqueda()
        ' Display and edit modes hide the upper-bound boxes, so they contribute to the filter only
        ' while they are visible in search mode.
        lbl_duracionEstimada_busDesde.Visible = False
        lbl_duracionEstimada_busA.Visible = False
        txt_duracionEstimada_bus.Visible = False

        lbl_precioVenta_busDesde.Visible = False
        lbl_precioVenta_busA.Visible = False
        txt_precioVenta_bus.Visible = False
    End Sub
    ''' <summary>
    ''' Transforma las busquedas avanzadas para la edición
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_controlesEdicion()
        ' Each lookup is rebound after its validation group and obligatory flag change, so the new
        ' settings take effect.
        bus_subTipoCatalogo.a_str_grupoValidacion = "form"
        bus_subTipoCatalogo.a_bln_obligatorio = True
        bus_subTipoCatalogo.s_enlazar()

        bus_impuesto.a_str_grupoValidacion = "form"
        bus_impuesto.a_bln_obligatorio = True
        bus_impuesto.s_enlazar()

        bus_unidad.a_str_grupoValidacion = "form"
        bus_unidad.a_bln_obligatorio = True
        bus_unidad.s_enlazar()
    End Sub
    ''' <summary>
    ''' Quita las propiedades de edición a los controles
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub s_quitarPropiedadesEdicion()


        ' Only the obligatory flags are cleared here; the lookups are not rebound and their
        ' validation group is unchanged.
        bus_subTipoCatalogo.a_bln_obligatorio = False

        bus_impuesto.a_bln_obligatorio = False

        bus_unidad.a_bln_obligatorio = False

    End Sub

    ''' <summary>
    ''' Reads the "CamposActividad" setting of module "catalogo" for the current company and uses
    ''' only the first row's "valor". With no rows, no field visibility is changed.
    ''' </summary>
    Private Sub s_ocultarSeleccionados()
        Dim odt_campos As DataTable
        Dim log_ocultar As Boolean

        odt_campos = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'catalogo' and eid=" & samm_web.web.f_str_empresaActual & "and config='CamposActividad'", "", "valor", samm_web.web.f_str_empresaActual)
        If odt_campos.Rows.Count > 0 Then
            '0=Descripción de actividad'
            log_ocultar = f_bln_ocultarCampo(CStr(odt_campos.Rows(0)("valor")), CStr(1))
            ' Code "1" controls the procedure field.
            If log_ocultar Then
                lbl_procedimiento.Visible = False
                txt_procedimiento.Visible = False
                'Cuando el campo es obligatorio si lo vas a ocultar y hay otra capa de validación tienes que ponerle un valor
                If txt_procedimiento.Texto = "" And txt_procedimiento.CssClass = "lblobligatorio" Then
                    txt_procedimiento.Texto = " "

                End If
            Else
                lbl_procedimiento.Visible = True
                txt_procedimiento.Visible = True
            End If
            ' Code "2" controls the catalogue code field.
            log_ocultar = f_bln_ocultarCampo(CStr(odt_campos.Rows(0)("valor")), CStr(2))
            If log_ocultar Then
                lbl_catalogo_codigo.Visible = False
                txt_catalogo_codigo.Visible = False
                'Cuando el campo es obligatorio si lo vas a ocultar y hay otra capa de validación tienes que ponerle un valor
                If txt_catalogo_codigo.Text = "" And txt_catalogo_codigo.CssClass = "lblobligatorio" Then
                    txt_catalogo_codigo.Text = " "
                End If
            Else
                lbl_catalogo_codigo.Visible = True
                txt_catalogo_codigo.Visible = True
            End If
            ' Code "0" controls the description field.
            log_ocultar = f_bln_ocultarCampo(CStr(odt_campos.Rows(0)("valor")), CStr(0))
            If log_ocultar Then
                lbl_descripcion.Visible = False
                txt_descripcion.Visible = False
                'Cuando el campo es obligatorio si lo vas a ocultar y hay otra capa de validación tienes que ponerle un valor
                If txt_descripcion.Texto = "" And txt_descripcion.CssClass = "lblobligatorio" Then
                    txt_descripcion.Texto = " "
                End If
            Else
                lbl_descripcion.Visible = True
                txt_descripcion.Visible = True
            End If


            ' Code "3" controls the unit lookup.
            log_ocultar = f_bln_ocultarCampo(CStr(odt_campos.Rows(0)("valor")), CStr(3))
            If log_ocultar Then
                lbl_id_unidad.Visible = False
                bus_unidad.Visible = False
                'Si es obligatorio es por que la validacion tiene que ser en svnet para evitar que esto pase en sql
                'Si alguien quiere hacerlo en sql tiene que ponerle un valor a la unidad que se definira por defecto y no admite nulos
                If (bus_unidad.ValorSeleccionado = -1 And bus_unidad.a_bln_obligatorio) Then
                    ' A hidden obligatory unit with no selection gets the value 0, so the -1 check
                    ' in s_guardarFormulario no longer skips it and the record receives unit 0.
                    bus_unidad.ValorSeleccionado = 0
                End If
            Else
                lbl_id_unidad.Visible = True
                bus_unidad.Visible = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns True, meaning hide, unless the code appears in the comma-separated list. Example:
    ''' with valor "1,3", code "1" is found and stays visible, while code "2" is not found and is
    ''' hidden.
    ''' </summary>
    Private Function f_bln_ocultarCampo(p_str_campo As String, p_str_nombreCampo As String) As Boolean
        Dim ostr_campos() As String
        Dim ostr_nombreCampo As String
        Dim bln_ocultar As Boolean

        ' Entries are compared exactly, with no trimming, so in "1, 3" the second entry is " 3"
        ' and does not match code "3".
        ostr_campos = p_str_campo.Split(","c)
        bln_ocultar = True
        For Each ostr_nombreCampo In ostr_campos
            If p_str_nombreCampo = ostr_nombreCampo Then
                ' The first match settles the result, so duplicate entries in the list have no
                ' further effect.
                bln_ocultar = False
                Exit For
            End If
        Next

        Return bln_ocultar
    End Function

End Class
End Namespace
