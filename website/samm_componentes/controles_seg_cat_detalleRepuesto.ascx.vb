' A user control that edits and searches spare-part detail records (cat_detalleRepuesto) and
' behaves according to the inherited a_enu_estadoFormulario. s_enlazar loads a record by id into
' the text boxes and the two catalogue pickers, then picks the form state.
' s_cambiarEstadoControles restyles the controls for that state and shows or hides the quantity
' range inputs. The save button either writes the record through s_guardarFormulario or builds a
' SQL filter with f_str_obtenerFiltro. Either way it raises OnActualizaGrilla so the hosting page
' can refresh its grid. a_int_idRegistroSeleccionado and a_str_uid are the state these methods
' share.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports system.data.oledb
Imports system.Data.sqlClient
Imports System.Data.Common
Imports System.Globalization
Imports Microsoft.VisualBasic.CompilerServices
Imports Microsoft.Practices.EnterpriseLibrary.Data

Namespace samm_componentes
Partial Public Class controles_seg_cat_detalleRepuesto
    Inherits website.samm_web.formularioASCX

#Region "Variables"
    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the record's uid. It decides
    ''' whether the pickers receive ids or display text, and which form state is chosen. As a plain
    ''' field it only holds a value during the request in which s_enlazar ran.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region ' Fin Variables

#Region "Eventos de Página"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels, validator and handlers are set on the first load only; later postbacks keep them
        ' through view state.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub
#End Region ' Fin Eventos de la Página

#Region "Eventos de Controles"
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Only the Inserccion and nueva states save. s_guardarFormulario throws when saving fails,
        ' which skips the grid event and the refresh of the master page's upp_barra UpdatePanel.
        ' In the Modificacion state the click does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Inserccion Or a_enu_estadoFormulario = enu_estadoFormulario.nueva Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' In search state the filter string travels as the CommandArgument, so the host can
            ' apply it to its grid query.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Toggles the help bubbles that establecerToolTipAyuda and quitarToolTipAyuda attach to
        ' the fields.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region ' Fin Eventos Controles

#Region "Métodos formulario"
    Public Sub s_inicializarControles()

        lbl_detalleRepuesto.Text = Resources.res_metadata.cat_detallerepuesto_detallerepuesto
        lbl_detalleRepuesto_codigo.Text = Resources.res_metadata.cat_detallerepuesto_detallerepuesto_codigo
        lbl_id_catalogo_repuesto.Text = Resources.res_metadata.cat_detallerepuesto_id_catalogo_repuesto
        lbl_id_catalogo_repuesto_hijo.Text = Resources.res_metadata.cat_detallerepuesto_id_catalogo_repuesto_hijo
        lbl_cantidad.Text = Resources.res_metadata.cat_detallerepuesto_cantidad

        'validador
        ftb_cantidad.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
        ' Under a culture whose currency decimal separator is ',', txt_cantidad also gets the
        ' pulsaNumero keypress handler; with '.' no handler is added.
        If ftb_cantidad.ValidChars = "," Then
            txt_cantidad.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        ' Sets the heading of the validation summary for the form's required fields.
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios ' Titulo resumen validadores de formulación

    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        ' The base state handling runs first; the blocks below only adjust styles and the
        ' range-search inputs for the state already set.
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Modificacion Then
            s_ocultarControlesBusqueda()
            txt_detalleRepuesto.CssClass = "txt_formulario_blo"
            txt_detalleRepuesto_codigo.CssClass = "txt_formulario_blo"
            bus_catalogo_repuesto.CssClass = "_blo"
            bus_catalogo_repuesto_hijo.CssClass = "_blo"
            txt_cantidad.CssClass = "txt_numero_blo"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Search starts from empty fields, so no loaded record's values leak into the filter.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_detalleRepuesto.CssClass = "txt_formulario_bus"
            txt_detalleRepuesto_codigo.CssClass = "txt_formulario_bus"
            bus_catalogo_repuesto.CssClass = "_bus"
            bus_catalogo_repuesto_hijo.CssClass = "_bus"
            txt_cantidad.CssClass = "txt_numero_bus"
        End If
        If a_enu_estadoFormulario = enu_estadoFormulario.Inserccion Or a_enu_estadoFormulario = enu_estadoFormulario.nueva Then
            s_ocultarControlesBusqueda()
            txt_detalleRepuesto.CssClass = "txt_formulario"
            txt_detalleRepuesto_codigo.CssClass = "txt_formulario"
            bus_catalogo_repuesto.CssClass = ""
            bus_catalogo_repuesto_hijo.CssClass = ""
            txt_cantidad.CssClass = "txt_numero"
        End If

    End Sub

    ''' <summary>
    ''' txt_cantidad_bus, the upper bound of the quantity search, is not reset here; s_limpiar
    ''' resets the pickers.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_detalleRepuesto.Text = ""
        txt_detalleRepuesto_codigo.Text = ""
        bus_catalogo_repuesto.s_limpiar()
        bus_catalogo_repuesto_hijo.s_limpiar()
        txt_cantidad.Text = ""
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()

        ' SetFocus needs the rendered ClientID, not the server ID.
        SetFocus(txt_detalleRepuesto.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim ln_lugarTrabajo As cat_detalleRepuesto   'Objeto actualmente enlazado

        ' An id of zero or below leaves the controls, the selected id and the form state
        ' untouched.
        If p_int_idRegistro > 0 Then
            'Creacion del objeto
            ln_lugarTrabajo = New cat_detalleRepuesto(p_int_idRegistro, web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = ln_lugarTrabajo.f_str_getUid()

            'Se define si el registro puede ser editado.
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_detalleRepuesto")

            'Si no es posible editar el registro, se carga los nombres de las entidades asociadas.
            If Not m_bol_registroEditable Then
                ' Only a read-only record loads the *_aux names, which are then shown as picker
                ' text instead of selectable ids.
                ln_lugarTrabajo.f_str_enlazarAuxiliares()
            End If

            'Enlace de controles
            txt_detalleRepuesto.Text = ln_lugarTrabajo.a_str_detalleRepuesto
            txt_detalleRepuesto_codigo.Text = ln_lugarTrabajo.a_str_detalleRepuesto_codigo
            If m_bol_registroEditable Then
                ' Editable: the picker gets the id and its text is cleared so it can display the
                ' matching entry; read-only: only the text is set and ValorSeleccionado is left as
                ' it was.
                bus_catalogo_repuesto.ValorSeleccionado = ln_lugarTrabajo.a_int_id_catalogo_repuesto
                bus_catalogo_repuesto.a_str_texto = ""
            Else
                bus_catalogo_repuesto.a_str_texto = ln_lugarTrabajo.a_str_catalogo_repuesto_aux
            End If
            If m_bol_registroEditable Then
                bus_catalogo_repuesto_hijo.ValorSeleccionado = ln_lugarTrabajo.a_int_id_catalogo_repuesto_hijo
                bus_catalogo_repuesto_hijo.a_str_texto = ""
            Else
                bus_catalogo_repuesto_hijo.a_str_texto = ln_lugarTrabajo.a_str_catalogo_repuesto_hijo_aux
            End If
            ' "{0:F}" uses the current culture's default number of decimals, e.g. 3.5 becomes
            ' "3.50" or "3,50" where the separator is a comma.
            txt_cantidad.Text = String.Format("{0:F}", ln_lugarTrabajo.a_dbl_cantidad)

            'Se establece el estado del formulario.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Inserccion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Inserccion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Modificacion
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Modificacion
            End If

        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' An id of 0 builds a new record; any other id targets the stored one that the save
        ' updates.
        Dim ln_lugarTrabajo As New cat_detalleRepuesto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim ls_resultado As String = ""

        'Asignaciones
        ln_lugarTrabajo.a_str_detalleRepuesto = txt_detalleRepuesto.Text
        ln_lugarTrabajo.a_str_detalleRepuesto_codigo = txt_detalleRepuesto_codigo.Text
        ' -1 means no selection; the property then keeps whatever the object was constructed with.
        If bus_catalogo_repuesto.ValorSeleccionado <> -1 Then
            ln_lugarTrabajo.a_int_id_catalogo_repuesto = bus_catalogo_repuesto.ValorSeleccionado
        End If
        If bus_catalogo_repuesto_hijo.ValorSeleccionado <> -1 Then
            ln_lugarTrabajo.a_int_id_catalogo_repuesto_hijo = bus_catalogo_repuesto_hijo.ValorSeleccionado
        End If
        If txt_cantidad.Text <> "" Then
            ' CType converts with the current culture and throws InvalidCastException on text such
            ' as "abc"; empty text stores 0.
            ln_lugarTrabajo.a_dbl_cantidad = CType(txt_cantidad.Text, Double)
        Else
            ln_lugarTrabajo.a_dbl_cantidad = 0
        End If

        'Insercion / actualizacion
        If a_int_idRegistroSeleccionado = 0 Then
            ls_resultado = ln_lugarTrabajo.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            ' Only after a successful insert in the nueva state are the intermediate-table rows of
            ' a_int_idRegistroDuplicar copied to the new record's id.
            If ls_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.nueva Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_detalleRepuesto", a_int_idRegistroDuplicar, ln_lugarTrabajo.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("cat_detalleRepuesto"), web.f_str_licencia(True))
            End If
        Else
            ls_resultado = ln_lugarTrabajo.f_strActualizar(Nothing)
        End If

        If ls_resultado <> "" Then
            ' The error text from the data layer is appended to the generic save message and
            ' raised to the click handler.
            Throw New Exception(Resources.res_mensajes.errorGuardar + ls_resultado)
        End If

        ' After an insert the id changes, e.g. from 0 to the new key. Storing it sends the next
        ' save to f_strActualizar, and the controls are restyled for the state.
        If a_int_idRegistroSeleccionado <> ln_lugarTrabajo.a_int_id Then
            a_int_idRegistroSeleccionado = ln_lugarTrabajo.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets every condition be appended with " and", and an empty form returns it
        ' unchanged, matching all rows.
        Dim ls_filtro As String = "1=1"
        Dim ldbl_cantidad As Double

        If txt_detalleRepuesto.Text <> "" Then
            ' Text fields become contains-searches with single quotes doubled. For example, O'Ring
            ' gives [detalleRepuesto] like '%O''Ring%'.
            ls_filtro += " and [detalleRepuesto] like '%" & txt_detalleRepuesto.Text.Replace("'", "''") & "%'"
        End If
        If txt_detalleRepuesto_codigo.Text <> "" Then
            ls_filtro += " and [detalleRepuesto_codigo] like '%" & txt_detalleRepuesto_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_catalogo_repuesto.ValorSeleccionado <> -1 Then
            ' The picker ids are integers and are concatenated as equality tests.
            ls_filtro += " and [id_catalogo.repuesto] =" & bus_catalogo_repuesto.ValorSeleccionado
        End If
        If bus_catalogo_repuesto_hijo.ValorSeleccionado <> -1 Then
            ls_filtro += " and [id_catalogo.repuesto_hijo] =" & bus_catalogo_repuesto_hijo.ValorSeleccionado
        End If
        ' txt_cantidad is the lower bound and txt_cantidad_bus the upper bound. Each is parsed
        ' with the current culture and written with the invariant one, so "2,5" under a comma
        ' culture becomes ">= 2.5". Text that cannot be parsed is silently skipped.
        If txt_cantidad.Text <> "" AndAlso Double.TryParse(txt_cantidad.Text, ldbl_cantidad) Then
            ls_filtro += " and [cantidad] >= " & ldbl_cantidad.ToString(CultureInfo.InvariantCulture)
        End If
        If txt_cantidad_bus.Text <> "" AndAlso Double.TryParse(txt_cantidad_bus.Text, ldbl_cantidad) Then
            ls_filtro += " and [cantidad] <= " & ldbl_cantidad.ToString(CultureInfo.InvariantCulture)
        End If

        Return ls_filtro
    End Function

#Region "ToolTip ayudas"
    Private Sub establecerToolTipAyuda()

        ' Click and focus show the bubble with the field's help text, while blur and keypress hide
        ' the 'tbl_bocadillo' element.
        txt_detalleRepuesto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detallerepuesto_detallerepuesto & "')"
        txt_detalleRepuesto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detallerepuesto_detallerepuesto & "')"
        txt_detalleRepuesto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleRepuesto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleRepuesto_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detallerepuesto_detallerepuesto_codigo & "')"
        txt_detalleRepuesto_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detallerepuesto_detallerepuesto_codigo & "')"
        txt_detalleRepuesto_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_detalleRepuesto_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        ' The pickers take the help text through textoBocadillo rather than through attributes.
        bus_catalogo_repuesto.textoBocadillo = Resources.res_campoAyuda.cat_detallerepuesto_id_catalogo_repuesto
        bus_catalogo_repuesto_hijo.textoBocadillo = Resources.res_campoAyuda.cat_detallerepuesto_id_catalogo_repuesto_hijo
        txt_cantidad.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detallerepuesto_cantidad & "')"
        txt_cantidad.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_detallerepuesto_cantidad & "')"
        txt_cantidad.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' This onkeypress replaces the pulsaNumero handler that s_inicializarControles may have
        ' set on txt_cantidad.
        txt_cantidad.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    End Sub

    Private Sub quitarToolTipAyuda()

        ' Only the show handlers are cleared; the onblur and onkeypress hide handlers stay
        ' attached, so txt_cantidad does not get pulsaNumero back.
        txt_detalleRepuesto.Attributes("onclick") = ""
        txt_detalleRepuesto.Attributes("onfocus") = ""
        txt_detalleRepuesto_codigo.Attributes("onclick") = ""
        txt_detalleRepuesto_codigo.Attributes("onfocus") = ""
        bus_catalogo_repuesto.textoBocadillo = ""
        bus_catalogo_repuesto_hijo.textoBocadillo = ""
        txt_cantidad.Attributes("onclick") = ""
        txt_cantidad.Attributes("onfocus") = ""

    End Sub
#End Region

    Private Sub s_mostrarControlesBusqueda()
        ' The range labels get their text each time they are shown, because they are set here
        ' rather than in s_inicializarControles.
        lbl_cantidad_busDesde.Text = Resources.res_controles.desde
        lbl_cantidad_busA.Text = Resources.res_controles.a

        lbl_cantidad_busDesde.Visible = True
        lbl_cantidad_busA.Visible = True
        txt_cantidad_bus.Visible = True
    End Sub
    Private Sub s_ocultarControlesBusqueda()
        ' Outside search state only the single quantity box stays visible.
        lbl_cantidad_busDesde.Visible = False
        lbl_cantidad_busA.Visible = False
        txt_cantidad_bus.Visible = False
    End Sub

#End Region ' Fin Métodos formulario

End Class
End Namespace
