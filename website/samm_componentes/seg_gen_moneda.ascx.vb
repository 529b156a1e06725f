' Edits, saves and searches currency records (gen_moneda) in a user control whose behavior follows
' the inherited form state: normal or duplicar for editing, consulta for read-only viewing,
' busqueda for searching. s_enlazar loads a record by id into the four text boxes and picks the
' state from the record's editability and the user's create and edit rights.
' s_cambiarEstadoControles then restyles the boxes and shows or hides the exchange-rate range
' inputs for that state. The save button either stores the record through s_guardarFormulario, or
' in search state passes the WHERE clause from f_str_obtenerFiltro, both via OnActualizaGrilla.
' The exchange rate uses the current culture on screen and the invariant culture inside the
' filter.
Imports System.Data.SqlClient
Imports capadatos
Imports samm_logica
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Globalization

Namespace samm_componentes
Partial Class controles_seg_gen_moneda
    Inherits samm_web.formularioASCX

#Region "Atributos"
    ''' <summary>
    ''' Set by s_enlazar for the loaded record; as an instance field it is not kept across requests,
    ''' so it only reflects a record bound during the current request.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean
#End Region

#Region "Eventos"
    ''' <summary>
    ''' carga de la pagina
    ''' </summary>    
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels, validators and the keypress script are set only on the first load, not on
        ' postbacks.
        If Not Page.IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    ''' <summary>
    ''' Evento presionar boton guardar cambios
    ''' </summary>    
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        '2) Estado Normal
        If Me.a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.normal _
        Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then 'Se estaba editando o creando uno nuevo
            ' Saving runs first; if s_guardarFormulario throws, the grid refresh and the panel
            ' update below are skipped.
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            ' The master page must contain a control with ID upp_barra that is an UpdatePanel,
            ' otherwise the cast yields Nothing and the call fails.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
            'Actualizando grilla
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            ' In search state nothing is saved; the filter text travels as the command argument.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If
    End Sub

    ''' <summary>
    ''' Evento click al cambiar el valor del checkbox de mostrar ayuda del campo
    ''' </summary>    
    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        'Controles del formulario
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub
#End Region

#Region "Metodos"
    ''' <summary>
    ''' inicializacion de los controles
    ''' </summary>    
    Sub s_inicializarControles()

        'Labels de los campos
        lbl_moneda.Text = Resources.res_metadata.gen_moneda_moneda
        lbl_moneda_codigo.Text = Resources.res_metadata.gen_moneda_moneda_codigo
        lbl_abreviatura.Text = Resources.res_metadata.gen_moneda_abreviatura
        lbl_cambio.Text = Resources.res_metadata.gen_moneda_cambio

        ' The allowed extra character follows the current culture, e.g. "," under a comma culture
        ' or "." under a dot culture.
        ftb_cambio.ValidChars = NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator

        ' Only comma cultures get the pulsaNumero keypress script; establecerToolTipAyuda repeats
        ' this same test so the script survives when help is turned on.
        If ftb_cambio.ValidChars = "," Then
            txt_cambio.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
        End If

        'Labels explicacion errores de validaciones
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' Cambiando estado de controles
    ''' </summary>    
    Protected Overrides Sub s_cambiarEstadoControles()
        'Controles del formulario
        MyBase.s_cambiarEstadoControles()
        'Botones
        'El estado del formulario esta en consulta
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta Then
            ' Read-only state: the range inputs are hidden and every box gets a _blo style class.
            s_ocultarControlesBusqueda()
            txt_moneda.CssClass = "txt_formulario_blo"
            txt_moneda_codigo.CssClass = "txt_formulario_blo"
            txt_abreviatura.CssClass = "txt_formulario_blo"
            txt_cambio.CssClass = "txt_numero_blo"
        End If
        ' Search state empties the boxes before showing the "from/to" range inputs, so stale
        ' record values are not used as filters.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.busqueda Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_moneda.CssClass = "txt_formulario_bus"
            txt_moneda_codigo.CssClass = "txt_formulario_bus"
            txt_abreviatura.CssClass = "txt_formulario_bus"
            txt_cambio.CssClass = "txt_numero_bus"
        End If
        ' Editing and duplicating share the plain style classes; any other state leaves the
        ' classes as they were.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.normal _
        Or Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
            s_ocultarControlesBusqueda()
            txt_moneda.CssClass = "txt_formulario"
            txt_moneda_codigo.CssClass = "txt_formulario"
            txt_abreviatura.CssClass = "txt_formulario"
            txt_cambio.CssClass = "txt_numero"
        End If
    End Sub

    ''' <summary>
    ''' Limpiando campos de formulario
    ''' </summary>    
    Public Overrides Sub s_limpiarControles()
        txt_moneda.Text = ""
        txt_moneda_codigo.Text = ""
        txt_abreviatura.Text = ""
        txt_cambio.Text = ""
    End Sub

    ''' <summary>
    ''' Colocando el foco del formulario
    ''' </summary>    
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Focus goes to the currency name box, the first field of the form.
        SetFocus(txt_moneda.ClientID)
    End Sub

    ''' <summary>
    ''' Enlazar registro seleccionado con controles web de busqueda
    ''' </summary>    
    ''' <param name="p_int_idRegistro">id del registro</param>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim l_gen_moneda As samm_datos.gen_moneda

        ' An id of 0 or below binds nothing, leaving the fields, selected id and state unchanged.
        If p_int_idRegistro > 0 Then 'Se ha seleccionado un registro a editar
            l_gen_moneda = New samm_datos.gen_moneda(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_gen_moneda.f_str_getUid

            ' Editability is decided from the record's uid and the table name, not from the id.
            m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(a_str_uid, "gen_moneda")

            If m_bol_registroEditable = False Then
                ' Only called for records that are not editable, before the fields are copied.
                l_gen_moneda.f_str_enlazarAuxiliares()
            End If

            Me.txt_moneda.Text = l_gen_moneda.a_str_moneda
            Me.txt_moneda_codigo.Text = l_gen_moneda.a_str_moneda_codigo
            Me.txt_abreviatura.Text = l_gen_moneda.a_str_abreviatura
            ' ToString() uses the current culture and keeps every decimal, e.g. a stored 0.123456
            ' shows as "0,123456" under a comma culture.
            Me.txt_cambio.Text = l_gen_moneda.a_dbl_cambio.ToString()

            ' An editable record opens in normal state only when the user has the matching right
            ' (create for id 0, edit for a positive id); without it, or when not editable, it
            ' opens read-only.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.normal
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.normal
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.consulta
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guardar los datos del registro en la BD
    ''' </summary>    
    Public Sub s_guardarFormulario()
        ' The object is built with the selected id, so id 0 leads to an insert and any other id to
        ' an update below.
        Dim l_gen_moneda As capadatos.samm_datos.gen_moneda = New capadatos.samm_datos.gen_moneda(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim l_str_mensaje As String = ""

        l_gen_moneda.a_str_moneda = Me.txt_moneda.Text
        l_gen_moneda.a_str_moneda_codigo = Me.txt_moneda_codigo.Text
        l_gen_moneda.a_str_abreviatura = Me.txt_abreviatura.Text

        ' An empty rate leaves the object's value untouched; otherwise Visual Basic's implicit
        ' string-to-Double conversion applies, which reads the text in the current culture, e.g.
        ' "1,5" becomes 1.5 under a comma culture.
        If txt_cambio.Text <> "" Then l_gen_moneda.a_dbl_cambio = txt_cambio.Text

        If Me.a_int_idRegistroSeleccionado = 0 Then
            l_str_mensaje = l_gen_moneda.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
            ' Only after a successful insert in duplicar state are the linked rows copied, from
            ' a_int_idRegistroDuplicar to the new record's id.
            If l_str_mensaje = "" AndAlso Me.a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("gen_moneda", a_int_idRegistroDuplicar, l_gen_moneda.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual("gen_moneda"), samm_web.web.f_str_licencia(True))
            End If
        Else
            l_str_mensaje = l_gen_moneda.f_strActualizar(Nothing)
        End If

        ' A non-empty message from insert or update is raised as an exception prefixed with the
        ' resource error text.
        If l_str_mensaje <> "" Then Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_mensaje)

        ' After an insert the object carries the new id, so the form switches to that record and
        ' refreshes its controls; after an update the ids match and nothing changes.
        If a_int_idRegistroSeleccionado <> l_gen_moneda.a_int_id Then 'Se ha creado un nuevo registro
            a_int_idRegistroSeleccionado = l_gen_moneda.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Funcion que retorna la clausula where para las busquedas
    ''' </summary>
    ''' <returns> la clausula where </returns>    
    Public Overrides Function f_str_obtenerFiltro() As String

        Dim l_str_filtro As String
        Dim l_dbl_cambio As Double

        ' Starting from "1=1" lets each condition be appended with " and " whether or not earlier
        ' fields were filled; with all boxes empty the clause matches every row.
        l_str_filtro = "1=1"
        ' Single quotes are doubled, so "a'b" becomes [moneda] like '%a''b%'.
        If txt_moneda.Text <> "" Then l_str_filtro += " and [moneda] like '%" & Me.txt_moneda.Text.Replace("'", "''") & "%'"
        If txt_moneda_codigo.Text <> "" Then l_str_filtro += " and [moneda_codigo] like '%" & Me.txt_moneda_codigo.Text.Replace("'", "''") & "%'"
        If txt_abreviatura.Text <> "" Then l_str_filtro += " and [abreviatura] like '%" & Me.txt_abreviatura.Text.Replace("'", "''") & "%'"
        ' txt_cambio is the lower bound and txt_cambio_bus the upper; text that fails to parse in
        ' the current culture adds no condition. The value is written in invariant culture, so
        ' "1,5" under a comma culture yields " and [cambio] >= 1.5".
        If txt_cambio.Text <> "" AndAlso Double.TryParse(txt_cambio.Text, l_dbl_cambio) Then l_str_filtro += " and [cambio] >= " & l_dbl_cambio.ToString(CultureInfo.InvariantCulture)
        If txt_cambio_bus.Text <> "" AndAlso Double.TryParse(txt_cambio_bus.Text, l_dbl_cambio) Then l_str_filtro += " and [cambio] <= " & l_dbl_cambio.ToString(CultureInfo.InvariantCulture)

        Return l_str_filtro

    End Function

#End Region

#Region "Metodos_privados"
    ''' <summary>
    ''' Establecer los atributos de los controles para mostrar los bocadillos de ayuda
    ''' </summary>    
    Private Sub establecerToolTipAyuda()

        ' Each field shows its own help text from res_campoAyuda in the bubble on click and on
        ' focus.
        txt_moneda.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_moneda & "')"
        txt_moneda.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_moneda & "')"
        ' Leaving the field or typing hides the bubble table tbl_bocadillo.
        txt_moneda.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_moneda.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_moneda_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_moneda_codigo & "')"
        txt_moneda_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_moneda_codigo & "')"
        txt_moneda_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_moneda_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_abreviatura.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_abreviatura & "')"
        txt_abreviatura.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_abreviatura & "')"
        txt_abreviatura.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_abreviatura.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_cambio.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_cambio & "')"
        txt_cambio.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gen_moneda_cambio & "')"
        txt_cambio.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        ' The pulsaNumero keypress handler set in s_inicializarControles is kept alongside.
        txt_cambio.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_cambio.ValidChars = ",", " pulsaNumero(event,this.id);", "")
    End Sub

    ''' <summary>
    ''' Dejar de presentar ayuda de los campos
    ''' </summary>    
    Private Sub quitarToolTipAyuda()
        ' Only the click and focus handlers are cleared; the blur and keypress handlers stay set,
        ' so the rate box keeps pulsaNumero where it was added.
        txt_moneda.Attributes("onclick") = ""
        txt_moneda.Attributes("onfocus") = ""

        txt_moneda_codigo.Attributes("onclick") = ""
        txt_moneda_codigo.Attributes("onfocus") = ""

        txt_abreviatura.Attributes("onclick") = ""
        txt_abreviatura.Attributes("onfocus") = ""

        txt_cambio.Attributes("onclick") = ""
        txt_cambio.Attributes("onfocus") = ""

    End Sub

    ''' <summary>
    ''' Mostrar los controles de busqueda
    ''' </summary>    
    Private Sub s_mostrarControlesBusqueda()
        'los labels dentro del rango del formulario
        lbl_cambio_busDesde.Text = Resources.res_controles.desde
        ' The range labels get their resource texts each time the search inputs are shown.
        lbl_cambio_busA.Text = Resources.res_controles.a
        lbl_cambio_busDesde.Visible = True
        lbl_cambio_busA.Visible = True
        txt_cambio_bus.Visible = True
    End Sub

    ''' <summary>
    ''' Ocultar los controles de busqueda
    ''' </summary>    
    Private Sub s_ocultarControlesBusqueda()
        ' Hides the range labels and the upper-bound box used by f_str_obtenerFiltro; the
        ' lower-bound box txt_cambio stays visible.
        lbl_cambio_busDesde.Visible = False
        lbl_cambio_busA.Visible = False
        txt_cambio_bus.Visible = False
    End Sub

#End Region

End Class
End Namespace
