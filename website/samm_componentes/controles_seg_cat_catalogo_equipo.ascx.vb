' Edits, displays and searches a single equipment catalog record, with the current mode held in
' the base form's a_enu_estadoFormulario. On the first request, s_inicializarControles loads
' labels from resources and binds the subtype lookup. s_enlazar copies a stored record into the
' fields and then picks view or edit mode. The save button either writes the fields back through
' s_guardarFormulario or builds a WHERE-style filter with f_str_obtenerFiltro, and in both cases
' it tells the parent grid through OnActualizaGrilla. Equipment-only fields go through a
' cat_catalogo_equipo object, and the shared catalog fields go through a cat_catalogo variable
' that points at that same object.
Imports System.Data.Common
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Globalization.CultureInfo
Imports controles

Namespace samm_componentes
Partial Class controles_seg_cat_catalogo_equipo
    Inherits website.samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded uid. Within this
    ''' class it is read only inside s_enlazar, where it chooses between binding lookups by id and
    ''' showing stored display text, and whether the form may enter edit mode.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "CONTROLES PÚBLICOS"

    ''' <summary>
    ''' Initialisation runs only on the first request; on postbacks the labels, filters and client
    ''' attributes it set are expected to survive through the controls' own state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not (IsPostBack) Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' In edit or duplicate mode this saves. An empty lbl_mensaje afterwards means
    ''' s_guardarFormulario set no validation message, so the grid and the master page's upp_barra
    ''' panel are refreshed only then. A failed insert or update throws instead and never reaches
    ''' these lines. In search mode the filter text travels as the command argument. View mode does
    ''' nothing here.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If (a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOEDICION Or a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIODUPLICAR) Then
            s_guardarFormulario()
            If lbl_mensaje.Text = "" Then
                OnActualizaGrilla(New Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
                CType(Page.Master.FindControl("upp_barra"), Web.UI.UpdatePanel).Update()
            End If
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOBUSQUEDA Then
            OnActualizaGrilla(New Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    ''' <summary>
    ''' Switches the per-field help bubbles on or off whenever the checkbox changes.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If (chb_ayudaCampo.Checked) Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    ''' <summary>
    ''' Sets label texts, the subtype lookup's filters and the culture-dependent decimal handling
    ''' for the price fields.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_catalogo_equipo.Text = website.Resources.res_metadata.cat_catalogo_equipo_catalogo_equipo
        lbl_id_marca.Text = website.Resources.res_metadata.cat_catalogo_equipo_id_marca
        lbl_garantiaDias.Text = website.Resources.res_metadata.cat_catalogo_equipo_garantiameses
        lbl_garantiaHoras.Text = website.Resources.res_metadata.cat_catalogo_equipo_garantiahoras
        lbl_manejaHorometro.Text = website.Resources.res_metadata.cat_catalogo_equipo_manejahorometro

        lbl_catalogo_codigo.Text = website.Resources.res_metadata.cat_catalogo_catalogo_codigo
        lbl_id_familia.Text = website.Resources.res_metadata.cat_catalogo_id_familia
        lbl_id_subTipoCatalogo.Text = website.Resources.res_metadata.cat_catalogo_id_subtipocatalogo
        lbl_id_impuesto.Text = website.Resources.res_metadata.cat_catalogo_id_impuesto
        lbl_codigoInventario.Text = website.Resources.res_metadata.cat_catalogo_codigoinventario
        lbl_precioVenta.Text = website.Resources.res_metadata.cat_catalogo_precioventa
        lbl_tiempoConsecucion.Text = website.Resources.res_metadata.cat_catalogo_tiempoconsecucion
        lbl_esNacional.Text = website.Resources.res_metadata.cat_catalogo_esnacional

        ' Limits the subtype lookup to rows with id_tipoCatalogo equal to 1; this must be set
        ' before s_enlazar below binds it.
        bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 1

        vlsFormulario.HeaderText = website.Resources.res_mensajes.camposObligatorios
        ' A "t" query value both narrows the lookup to that single id and preselects it. CInt
        ' throws if the value is not numeric.
        If (Request.QueryString("t") <> "") Then
            bus_subTipoCatalogo.a_str_filtroTemporal = "id=" & CInt(Request.QueryString("t"))
            bus_subTipoCatalogo.ValorSeleccionado = CInt(Request.QueryString("t"))
        End If
        ' Bound only after both filters and the preselected value are set, so that the list
        ' reflects them.
        bus_subTipoCatalogo.s_enlazar()

        lbl_descripcion.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_descripcion")
        lbl_bloquearCostear.Text = website.Resources.res_metadata.cat_catalogo_bloquearcostear

        ' Lets the price filters accept the current culture's decimal separator, for example ","
        ' under Spanish formatting or "." under English.
        ftb_precioVenta.ValidChars = CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ftb_precioVenta_bus.ValidChars = CurrentCulture.NumberFormat.CurrencyDecimalSeparator

        ' When the separator is a comma, the pulsaNumero client handler is attached to both price
        ' boxes. establecerToolTipAyuda repeats this when it overwrites onkeypress.
        If (ftb_precioVenta.ValidChars = ",") Then
            txt_precioVenta.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
            txt_precioVenta_bus.Attributes("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
        End If
    End Sub

    ''' <summary>
    ''' Applies the current mode to the fields. Class suffix "_blo" is used for view, "_bus" for
    ''' search and no suffix for edit or duplicate. Search mode also shows the upper-bound range
    ''' boxes, and edit mode makes the brand lookup required.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' View mode hides the range boxes and drops the required flag on the brand lookup.
        If (a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOVISUALIZAR) Then
            s_ocultarControlesBusqueda()
            s_quitarPropiedadesEdicion()
            txt_catalogo_equipo.CssClass = "txt_formulario_blo"
            bus_marca.CssClass = "_blo"
            txt_garantiaDias.CssClass = "txt_entero_blo"
            txt_garantiaHoras.CssClass = "txt_entero_blo"
            rbl_manejaHorometro.CssClass = "rbl_blo"


            Dim obj_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

            txt_catalogo_codigo.CssClass = "txt_formulario_blo"
            bus_familia.CssClass = "_blo"
            bus_subTipoCatalogo.CssClass = "_blo"
            txt_codigoInventario.CssClass = "txt_formulario_blo"
            txt_precioVenta.CssClass = "txt_precio_blo"
            txt_tiempoConsecucion.CssClass = "txt_entero_blo"
            rbl_esNacional.CssClass = "rbl_blo"
            bus_impuesto.CssClass = "_blo"
            txt_descripcion.CssClass = "txt_formulario_blo"
            rbl_bloquearCostear.CssClass = "rbl_blo"
        End If

        ' Search mode clears every field first, so that a new filter never inherits values from a
        ' record being viewed.
        If (a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOBUSQUEDA) Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            s_quitarPropiedadesEdicion()

            txt_catalogo_equipo.CssClass = "txt_formulario_bus"
            bus_marca.CssClass = "_bus"
            txt_garantiaDias.CssClass = "txt_entero_bus"
            txt_garantiaHoras.CssClass = "txt_entero_bus"
            rbl_manejaHorometro.CssClass = "rbl_bus"


            Dim obj_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

            txt_catalogo_codigo.CssClass = "txt_formulario_bus"
            bus_familia.CssClass = "_bus"
            bus_subTipoCatalogo.CssClass = "_bus"
            txt_codigoInventario.CssClass = "txt_formulario_bus"
            txt_precioVenta.CssClass = "txt_precio_bus"
            txt_tiempoConsecucion.CssClass = "txt_entero_bus"
            rbl_esNacional.CssClass = "rbl_bus"
            bus_impuesto.CssClass = "_bus"
            txt_descripcion.CssClass = "txt_formulario_bus"
            rbl_bloquearCostear.CssClass = "rbl_bus"

        End If

        ' Edit and duplicate share one layout. s_controlesEdicion makes the brand mandatory in
        ' validation group "form" and rebinds it.
        If (a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOEDICION Or a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIODUPLICAR) Then
            s_ocultarControlesBusqueda()
            s_controlesEdicion()

            txt_catalogo_equipo.CssClass = "txt_formulario"
            bus_marca.CssClass = ""
            txt_garantiaDias.CssClass = "txt_entero"
            txt_garantiaHoras.CssClass = "txt_entero"
            rbl_manejaHorometro.CssClass = "rbl"


            Dim obj_catalogo As New cat_catalogo(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())

            txt_catalogo_codigo.CssClass = "txt_formulario"
            bus_familia.CssClass = ""
            bus_subTipoCatalogo.CssClass = ""
            txt_codigoInventario.CssClass = "txt_formulario"
            txt_precioVenta.CssClass = "txt_precio"
            txt_tiempoConsecucion.CssClass = "txt_entero"
            rbl_esNacional.CssClass = "rbl"
            bus_impuesto.CssClass = ""
            txt_descripcion.CssClass = "txt_formulario"
            rbl_bloquearCostear.CssClass = "rbl"
            ' A new record (id 0) starts with bloquearCostear set to "0" instead of no selection.
            If (a_int_idRegistroSeleccionado = 0) Then
                rbl_bloquearCostear.SelectedValue = "0"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Empties the main input of each field and resets each lookup through s_limpiar; the radio
    ''' lists get their SelectedValue set to Nothing.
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
        bus_impuesto.s_limpiar()
        txt_descripcion.Texto = ""
        rbl_bloquearCostear.SelectedValue = Nothing

    End Sub

    ''' <summary>
    ''' After the base focus logic, focus moves to the equipment name box through its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()

        Me.SetFocus(txt_catalogo_equipo.ClientID)
    End Sub

    ''' <summary>
    ''' Loads record p_int_idRegistro into the fields and sets the form mode. Ids of zero or below
    ''' change nothing, so the fields and mode stay as they were.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If (p_int_idRegistro > 0) Then
            Dim obj_catalogo As New cat_catalogo_equipo(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            ' The uid is what Aplicacion.f_bol_registroEditable uses to decide whether this record
            ' can be edited.
            a_str_uid = obj_catalogo.f_str_getUid

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.equipo")
            ' For read-only records the auxiliary names (a_str_marca_aux and the like) are loaded.
            ' The lookups then show plain text instead of being selected by id.
            If Not m_bol_registroEditable Then obj_catalogo.f_str_enlazarAuxiliares()
            txt_catalogo_equipo.Text = obj_catalogo.a_str_catalogo_equipo
            If m_bol_registroEditable Then
                bus_marca.ValorSeleccionado = obj_catalogo.a_int_id_marca
                bus_marca.a_str_texto = ""
            Else
                bus_marca.a_str_texto = obj_catalogo.a_str_marca_aux
            End If

            ' txt_garantiaDias holds the a_int_garantiaMeses value; the integers are assigned to
            ' Text by implicit conversion.
            txt_garantiaDias.Text = obj_catalogo.a_int_garantiaMeses
            txt_garantiaHoras.Text = obj_catalogo.a_int_garantiaHoras
            ' Booleans map to the radio values "1" and "0", which CBool in s_guardarFormulario
            ' turns back into True and False.
            If (obj_catalogo.a_bol_manejaHorometro) Then
                rbl_manejaHorometro.SelectedValue = "1"
            Else
                rbl_manejaHorometro.SelectedValue = "0"
            End If

            ' obj_catalogo2 ends up referring to obj_catalogo, so the general catalog properties
            ' below are read from the equipment record just loaded.
            Dim obj_catalogo2 As New cat_catalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            obj_catalogo2 = obj_catalogo
            txt_catalogo_codigo.Text = obj_catalogo2.a_str_catalogo_codigo
            If m_bol_registroEditable Then
                bus_familia.ValorSeleccionado = obj_catalogo2.a_int_id_familia
                bus_familia.a_str_texto = ""
            Else
                bus_familia.a_str_texto = obj_catalogo2.a_str_familia_aux
            End If

            If m_bol_registroEditable Then
                bus_subTipoCatalogo.ValorSeleccionado = obj_catalogo2.a_int_id_subTipoCatalogo
                bus_subTipoCatalogo.a_str_texto = ""
            Else
                bus_subTipoCatalogo.a_str_texto = obj_catalogo2.a_str_subTipoCatalogo_aux
            End If

            If m_bol_registroEditable Then
                bus_impuesto.ValorSeleccionado = obj_catalogo2.a_int_id_impuesto
                bus_impuesto.a_str_texto = ""
            Else
                bus_impuesto.a_str_texto = obj_catalogo2.a_str_impuesto_aux
            End If


            txt_descripcion.Texto = obj_catalogo2.a_str_descripcion
            txt_codigoInventario.Text = obj_catalogo2.a_str_codigoInventario

            ' "{0:F}" formats with the current culture's default number of decimals. For example,
            ' 1234.5 becomes "1234.50" under an English culture and "1234,50" where the separator
            ' is a comma.
            txt_precioVenta.Text = String.Format("{0:F}", obj_catalogo2.a_dbl_precioVenta)

            txt_tiempoConsecucion.Text = obj_catalogo2.a_int_tiempoConsecucion
            If (obj_catalogo2.a_bol_esNacional) Then
                rbl_esNacional.SelectedValue = "1"
            Else
                rbl_esNacional.SelectedValue = "0"
            End If

            If (obj_catalogo2.a_bol_bloquearCostear) Then
                rbl_bloquearCostear.SelectedValue = "1"
            Else
                rbl_bloquearCostear.SelectedValue = "0"
            End If

            ' An editable record opens for editing when the matching create or edit permission
            ' holds; otherwise it opens in view mode. A non-editable record always opens in view
            ' mode.
            If (m_bol_registroEditable) Then
                If (Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOEDICION

                ElseIf (Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOEDICION

                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOVISUALIZAR

                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIOVISUALIZAR
            End If

        End If
    End Sub


    ''' <summary>
    ''' Writes the fields into the record loaded for a_int_idRegistroSeleccionado (0 for a new one),
    ''' then inserts or updates it. It returns early with lbl_mensaje set when the inventory code is
    ''' rejected, and throws when the save itself reports an error.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim obj_catalogo As New cat_catalogo_equipo(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        Dim str_resultado As String = ""

        obj_catalogo.a_str_catalogo_equipo = txt_catalogo_equipo.Text
        ' A lookup value of -1 means nothing is selected, so the loaded brand id is kept.
        If Not bus_marca.ValorSeleccionado = -1 Then
            obj_catalogo.a_int_id_marca = bus_marca.ValorSeleccionado
        End If

        ' An empty months box keeps the stored value, while an empty hours box saves 0. CInt
        ' throws on non-numeric text.
        If txt_garantiaDias.Text <> "" Then
            obj_catalogo.a_int_garantiaMeses = CInt(txt_garantiaDias.Text)
        End If
        If txt_garantiaHoras.Text <> "" Then
            obj_catalogo.a_int_garantiaHoras = CInt(txt_garantiaHoras.Text)
        Else
            obj_catalogo.a_int_garantiaHoras = 0
        End If
        ' CBool accepts the numeric strings "1" and "0". When no option is selected, the stored
        ' value stays.
        If rbl_manejaHorometro.SelectedValue <> Nothing Then
            obj_catalogo.a_bol_manejaHorometro = CBool(rbl_manejaHorometro.SelectedValue)
        End If

        Dim obj_subCatalogo As New cat_catalogo(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        ' Fields set through obj_subCatalogo are saved by obj_catalogo's insert or update below.
        ' The new id is then read back through obj_subCatalogo, which relies on both variables
        ' reaching the same record.
        obj_subCatalogo = obj_catalogo

        obj_subCatalogo.a_str_catalogo_codigo = txt_catalogo_codigo.Text

        Dim str_valCodigo As String
        ' The inventory code is checked against the current company, excluding this record's own
        ' id. A non-empty result is the reason it was rejected.
        str_valCodigo = Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, Me.a_int_idRegistroSeleccionado, samm_web.web.f_str_empresaActual("cat_catalogo"))
        If str_valCodigo = "" Then
            obj_subCatalogo.a_str_codigoInventario = txt_codigoInventario.Text
            ' Clearing the message here lets imbGuardar_Click treat an empty label as success
            ' after an earlier failed attempt.
            lbl_mensaje.Text = ""
        Else
            lbl_mensaje.Text = website.Resources.res_mensajes.codigoNoValido & ": " & str_valCodigo
            ' Leaving here means nothing has been saved, and the non-empty label stops the grid
            ' refresh in imbGuardar_Click.
            Exit Sub
        End If


        If Not bus_familia.ValorSeleccionado = -1 Then
            obj_subCatalogo.a_int_id_familia = bus_familia.ValorSeleccionado
        End If
        If Not bus_subTipoCatalogo.ValorSeleccionado = -1 Then
            obj_subCatalogo.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
        End If
        If Not bus_impuesto.ValorSeleccionado = -1 Then
            obj_subCatalogo.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
        End If

        obj_subCatalogo.a_str_descripcion = txt_descripcion.Texto

        If (txt_precioVenta.Text <> "") Then
            ' CDbl parses with the current culture, so "12,5" reads as 12.5 where the comma is the
            ' decimal separator. Empty text saves 0.
            obj_subCatalogo.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
        Else
            obj_subCatalogo.a_dbl_precioVenta = 0
        End If

        If (txt_tiempoConsecucion.Text <> "") Then
            obj_subCatalogo.a_int_tiempoConsecucion = CInt(txt_tiempoConsecucion.Text)
        Else
            obj_subCatalogo.a_int_tiempoConsecucion = 0
        End If

        If rbl_bloquearCostear.SelectedValue <> Nothing Then
            obj_subCatalogo.a_bol_bloquearCostear = CBool(rbl_bloquearCostear.SelectedValue)
        End If

        If rbl_esNacional.SelectedValue <> Nothing Then
            obj_subCatalogo.a_bol_esNacional = CBool(rbl_esNacional.SelectedValue)
        End If

        ' Id 0 means insert. When duplicating, after a successful insert the intermediate-table
        ' rows of a_int_idRegistroDuplicar are copied to the new id.
        If (Me.a_int_idRegistroSeleccionado = 0) Then
            str_resultado = obj_catalogo.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            If str_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.FORMULARIODUPLICAR Then Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_catalogo.equipo", a_int_idRegistroDuplicar, obj_subCatalogo.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("cat_catalogo.equipo"), samm_web.web.f_str_licencia(True))
        Else
            str_resultado = obj_catalogo.f_strActualizar(Nothing)
        End If

        ' Any message from insert or update is raised as an exception, prefixed with the generic
        ' save-error text.
        If (str_resultado <> "") Then
            Throw New Exception(website.Resources.res_mensajes.errorGuardar & str_resultado)
        End If

        ' After an insert the record gets its new id. Storing it and reapplying the mode makes a
        ' second save update that record instead of inserting it again.
        If (Me.a_int_idRegistroSeleccionado <> obj_subCatalogo.a_int_id) Then
            Me.a_int_idRegistroSeleccionado = obj_subCatalogo.a_int_id
            Me.s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Builds the search condition. It starts from "1=1" so that each filled field can just append
    ''' " and ...". For example, name "Bomba" with brand 7 gives "1=1 and [catalogo.equipo] like
    ''' '%Bomba%' and [id_marca] =7". Quotes in text are doubled, and numbers pass through
    ''' f_str_numeroSeguro.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim str_filtro As String = "1=1"

        If txt_catalogo_equipo.Text <> "" Then
            str_filtro = str_filtro & " and [catalogo.equipo] like '%" & txt_catalogo_equipo.Text.Replace("'", "''") & "%'"
        End If

        If bus_marca.ValorSeleccionado <> -1 Then
            str_filtro = str_filtro & " and [id_marca] =" & bus_marca.ValorSeleccionado
        End If


        ' For range fields the main box is the lower bound (>=) and the matching _bus box is the
        ' upper bound (<=). Either bound may be left empty.
        If txt_garantiaDias.Text <> "" Then
            str_filtro = str_filtro & " and [garantiaMeses] >= " & f_str_numeroSeguro(txt_garantiaDias.Text)
        End If

        If txt_garantiaDias_bus.Text <> "" Then
            str_filtro = str_filtro & " and [garantiaMeses] <= " & f_str_numeroSeguro(txt_garantiaDias_bus.Text)
        End If

        If txt_garantiaHoras.Text <> "" Then
            str_filtro = str_filtro & " and [garantiaHoras] >= " & f_str_numeroSeguro(txt_garantiaHoras.Text)
        End If

        If txt_garantiaHoras_bus.Text <> "" Then
            str_filtro = str_filtro & " and [garantiaHoras] <= " & f_str_numeroSeguro(txt_garantiaHoras_bus.Text)
        End If

        ' An empty SelectedValue means no option is chosen. Otherwise "1" or "0" goes into the
        ' condition as is.
        If rbl_manejaHorometro.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [manejaHorometro] = " & rbl_manejaHorometro.SelectedValue
        End If

        If txt_catalogo_codigo.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_catalogo_codigo] like '%" & txt_catalogo_codigo.Text.Replace("'", "''") & "%'"
        End If

        ' Family search includes descendants down to five levels. The first query takes the chosen
        ' family and its direct children, and each further query takes children of the previous
        ' level's ids, stopping at the first empty level. For example, family 3 with children 8
        ' and 9, and 12 under 8, gives levels "3,8,9", "8,9,12" and "12". With nothing further,
        ' the IN list joins those three, repeated ids included.
        If Not bus_familia.ValorSeleccionado = -1 Then
            Dim l_dtt_familia As DataTable = gen_familia.f_dttgen_familias("id_familia = " & bus_familia.ValorSeleccionado & " or id =" & bus_familia.ValorSeleccionado, "", "", samm_web.web.f_str_empresaActual)
            If l_dtt_familia.Rows.Count > 0 Then
                Dim l_dtt_familia1 As DataTable = gen_familia.f_dttgen_familias("id_familia in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia, "id", ",") & ")", "", "", samm_web.web.f_str_empresaActual)
                If l_dtt_familia1.Rows.Count > 0 Then
                    Dim l_dtt_familia2 As DataTable = gen_familia.f_dttgen_familias("id_familia in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia1, "id", ",") & ")", "", "", samm_web.web.f_str_empresaActual)
                    If l_dtt_familia2.Rows.Count > 0 Then
                        Dim l_dtt_familia3 As DataTable = gen_familia.f_dttgen_familias("id_familia in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia2, "id", ",") & ")", "", "", samm_web.web.f_str_empresaActual)
                        If l_dtt_familia3.Rows.Count > 0 Then
                            Dim l_dtt_familia4 As DataTable = gen_familia.f_dttgen_familias("id_familia in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia3, "id", ",") & ")", "", "", samm_web.web.f_str_empresaActual)
                            If l_dtt_familia4.Rows.Count > 0 Then
                                str_filtro = str_filtro & " and [cat_catalogo_equipo_id_familia] in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia1, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia2, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia3, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia4, "id", ",") & " )"
                            Else
                                str_filtro = str_filtro & " and [cat_catalogo_equipo_id_familia] in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia1, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia2, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia3, "id", ",") & " )"
                            End If
                        Else
                            str_filtro = str_filtro & " and [cat_catalogo_equipo_id_familia] in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia1, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia2, "id", ",") & " )"
                        End If
                    Else
                        str_filtro = str_filtro & " and [cat_catalogo_equipo_id_familia] in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia, "id", ",") & "," & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia1, "id", ",") & " )"
                    End If
                Else
                    str_filtro = str_filtro & " and [cat_catalogo_equipo_id_familia] in (" & samm_logica.Miscelanea.f_str_campoToComas(l_dtt_familia, "id", ",") & ")"
                End If
            Else
                ' If the chosen family returns no rows, the filter falls back to plain equality on
                ' its id.
                If Not bus_familia.ValorSeleccionado = -1 Then
                    str_filtro = str_filtro & " and [cat_catalogo_equipo_id_familia] =" & bus_familia.ValorSeleccionado
                End If
            End If
        End If

        If Not bus_subTipoCatalogo.ValorSeleccionado = -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
        End If

        If txt_codigoInventario.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_codigoInventario] like '%" & txt_codigoInventario.Text.Replace("'", "''") & "%'"
        End If

        ' Val only reads "." as a decimal point, so commas are turned into periods first. "12,5"
        ' becomes 12.5, whereas without the replace it would read as 12.
        If txt_precioVenta.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_precioVenta] >= " & f_str_numeroSeguro(txt_precioVenta.Text.Replace(",", "."))
        End If

        If txt_precioVenta_bus.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_precioVenta] <= " & f_str_numeroSeguro(txt_precioVenta_bus.Text.Replace(",", "."))
        End If

        If txt_tiempoConsecucion.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_tiempoConsecucion] >= " & f_str_numeroSeguro(txt_tiempoConsecucion.Text)
        End If
        If txt_tiempoConsecucion_bus.Text <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_tiempoConsecucion] <= " & f_str_numeroSeguro(txt_tiempoConsecucion_bus.Text)
        End If

        If rbl_esNacional.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_esNacional] = " & rbl_esNacional.SelectedValue
        End If
        If Not bus_impuesto.ValorSeleccionado = -1 Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_id_impuesto] =" & bus_impuesto.ValorSeleccionado
        End If

        If txt_descripcion.Texto <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_descripcion] like '%" & txt_descripcion.Texto.Replace("'", "''") & "%'"
        End If

        If rbl_bloquearCostear.SelectedValue <> "" Then
            str_filtro = str_filtro & " and [cat_catalogo_equipo_bloquearCostear] = " & rbl_bloquearCostear.SelectedValue
        End If

        Return str_filtro
    End Function


#End Region

#Region "CONTROLES PRIVADOS"

    ''' <summary>
    ''' Val reads the leading number and stops at the first character that is not part of a number.
    ''' "15abc" gives 15, and "abc" or "" gives 0. Formatting with InvariantCulture always writes a
    ''' period decimal point into the filter.
    ''' </summary>
    Private Function f_str_numeroSeguro(ByVal p_str_valor As String) As String
        Return Val(p_str_valor).ToString(InvariantCulture)
    End Function

    ''' <summary>
    ''' Text boxes show the help bubble on click or focus and hide it on blur or keypress. The radio
    ''' lists also toggle document.onmousedown on mouse over and out. Lookup and description
    ''' controls take the help text through their own bubble property.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_catalogo_equipo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_catalogo_equipo & "')"
        txt_catalogo_equipo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_catalogo_equipo & "')"
        txt_catalogo_equipo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_equipo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_marca.textoBocadillo = website.Resources.res_campoAyuda.cat_catalogo_equipo_id_marca

        txt_garantiaDias.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_garantiameses & "')"
        txt_garantiaDias.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_garantiameses & "')"
        txt_garantiaDias.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaDias.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_garantiaHoras.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_garantiahoras & "')"
        txt_garantiaHoras.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_garantiahoras & "')"
        txt_garantiaHoras.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_garantiaHoras.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_manejaHorometro.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_manejahorometro & "')"
        rbl_manejaHorometro.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_equipo_manejahorometro & "')"
        rbl_manejaHorometro.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_manejaHorometro.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        txt_catalogo_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
        txt_catalogo_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_catalogo_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_familia.textoBocadillo = website.Resources.res_campoAyuda.cat_catalogo_id_familia

        bus_subTipoCatalogo.textoBocadillo = website.Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo


        txt_codigoInventario.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
        txt_codigoInventario.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_codigoInventario.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_precioVenta.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
        txt_precioVenta.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This assignment replaces the onkeypress set in s_inicializarControles, so pulsaNumero is
        ' appended again when the decimal separator is a comma.
        txt_precioVenta.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

        txt_tiempoConsecucion.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
        txt_tiempoConsecucion.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tiempoConsecucion.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_esNacional.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
        rbl_esNacional.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_esNacional.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

        bus_impuesto.textoBocadillo = website.Resources.res_campoAyuda.cat_catalogo_id_impuesto

        txt_descripcion.TextoBocadillo = website.Resources.res_campoAyuda.cat_catalogo_descripcion

        rbl_bloquearCostear.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & website.Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
        rbl_bloquearCostear.Attributes("onmouseover") = "document.onmousedown = null;"
        rbl_bloquearCostear.Attributes("onmouseout") = "document.onmousedown=ocultar_bocadillo;"


    End Sub

    ''' <summary>
    ''' Only the click and focus handlers and the lookup bubble texts are cleared. Blur, keypress
    ''' and radio mouse handlers stay in place, including pulsaNumero on the price box.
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
        bus_impuesto.textoBocadillo = ""
        txt_descripcion.TextoBocadillo = ""
        rbl_bloquearCostear.Attributes("onclick") = ""
        rbl_bloquearCostear.Attributes("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Shows the upper-bound boxes with their "from" and "to" labels for the four range fields used
    ''' by f_str_obtenerFiltro.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

        lbl_garantiaDias_busDesde.Text = website.Resources.res_controles.desde
        lbl_garantiaDias_busA.Text = website.Resources.res_controles.a
        lbl_garantiaDias_busDesde.Visible = True
        lbl_garantiaDias_busA.Visible = True
        txt_garantiaDias_bus.Visible = True

        lbl_garantiaHoras_busDesde.Text = website.Resources.res_controles.desde
        lbl_garantiaHoras_busA.Text = website.Resources.res_controles.a
        lbl_garantiaHoras_busDesde.Visible = True
        lbl_garantiaHoras_busA.Visible = True
        txt_garantiaHoras_bus.Visible = True


        lbl_precioVenta_busDesde.Text = website.Resources.res_controles.desde
        lbl_precioVenta_busA.Text = website.Resources.res_controles.a
        lbl_precioVenta_busDesde.Visible = True
        lbl_precioVenta_busA.Visible = True
        txt_precioVenta_bus.Visible = True

        lbl_tiempoConsecucion_busDesde.Text = website.Resources.res_controles.desde
        lbl_tiempoConsecucion_busA.Text = website.Resources.res_controles.a
        lbl_tiempoConsecucion_busDesde.Visible = True
        lbl_tiempoConsecucion_busA.Visible = True
        txt_tiempoConsecucion_bus.Visible = True


    End Sub

    ''' <summary>
    ''' Hides the same range boxes and labels that s_mostrarControlesBusqueda shows.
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
    ''' The brand becomes mandatory in validation group "form" and is rebound, so that the required
    ''' setting takes effect.
    ''' </summary>
    Private Sub s_controlesEdicion()

        bus_marca.a_str_grupoValidacion = "form"
        bus_marca.a_bln_obligatorio = True

        bus_marca.s_enlazar()
    End Sub

    ''' <summary>
    ''' Removes only the brand's required flag; the validation group set in edit mode is left as it
    ''' was.
    ''' </summary>
    Private Sub s_quitarPropiedadesEdicion()


        bus_marca.a_bln_obligatorio = False

    End Sub

#End Region

End Class
End Namespace
