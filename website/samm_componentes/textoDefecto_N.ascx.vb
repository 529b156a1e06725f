' Edits and searches default-text records (gui_textoDefecto), each holding a text, a code, a
' linked text-field id chosen through a lookup control, and a body text. On first load it sets the
' captions from resources and, when an "id" query value is present, loads that record through
' s_enlazar, which also picks the form state. That state (insertar, buscar or bloqueado) is kept
' by the base class and drives the styling in s_cambiarEstadoControles and whether the lookup is
' required. The save button either stores the record and signals the parent grid, or, in search
' mode, sends the grid a filter built from the filled fields.
Imports System.Web
Imports System.Web.UI.WebControls
Imports AjaxControlToolkit
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web
Imports website.samm_controles

Namespace samm_componentes
Partial Class controles_seg_gui_textoDefecto_N
    Inherits samm_web.formularioASCX


#Region "m_bol_editarRegPropio"
    ''' <summary>
    ''' Set in s_enlazar from the application's editability check on the loaded record's uid. When
    ''' False, the form is locked and the lookup shows display text instead of a selected value.
    ''' </summary>
    Private m_bol_registroEditable As Boolean
#End Region

#Region "Metodos Formulario"

    ''' <summary>
    ''' Runs only on the first request so that later postbacks do not overwrite what the user typed.
    ''' An empty "id" leaves the form blank, and a non-numeric one makes CInt throw.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' In insertar state it saves, then raises the grid event with "guardarRegistro" and an empty
    ''' argument. In buscar state nothing is saved and the argument is the filter text. In bloqueado
    ''' state the click does nothing.
    ''' </summary>
    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar Then
            s_guardarFormulario()
            ' Reached only when s_guardarFormulario returns normally, since a failed save throws
            ' before this line.
            Me.OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            Me.OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub


    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Metodos Generales"

    Public Sub s_inicializarControles()
        ' Captions come from the metadata resources, so they follow the current UI culture.
        Me.lbl_textoDefecto.Text = Resources.res_metadata.gui_textodefecto_textodefecto
        Me.lbl_textoDefecto_codigo.Text = Resources.res_metadata.gui_textodefecto_textodefecto_codigo
        Me.lbl_id_campoTexto.Text = Resources.res_metadata.gui_textodefecto_id_campotexto
        Me.lbl_Texto.Text = Resources.res_metadata.gui_textodefecto_texto
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base implementation runs first, then each state applies its own CSS suffix (_blo, _bus
    ''' or none) to all four fields. Search state also clears the fields so the filter starts empty.
    ''' Only insertar makes the lookup mandatory; the other two states lift that rule.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.bloqueado Then
            s_ocultarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            Me.txt_textoDefecto.CssClass = "txt_formulario_blo"
            Me.txt_textoDefecto_codigo.CssClass = "txt_formulario_blo"
            Me.bus_campoTexto.CssClass = "_blo"
            Me.txt_Texto.CssClass = "txt_formulario_blo"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            Me.txt_textoDefecto.CssClass = "txt_formulario_bus"
            Me.txt_textoDefecto_codigo.CssClass = "txt_formulario_bus"
            Me.bus_campoTexto.CssClass = "_bus"
            Me.txt_Texto.CssClass = "txt_formulario_bus"
        End If
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar Then
            s_ocultarControlesBusqueda()
            Me.s_controlesEdicion()
            Me.txt_textoDefecto.CssClass = "txt_formulario"
            Me.txt_textoDefecto_codigo.CssClass = "txt_formulario"
            Me.bus_campoTexto.CssClass = ""
            Me.txt_Texto.CssClass = "txt_formulario"
        End If
    End Sub

    ''' <summary>
    ''' txt_Texto and bus_campoTexto are custom controls, so they are reset through their own
    ''' members rather than through Text.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        Me.txt_textoDefecto.Text = ""
        Me.txt_textoDefecto_codigo.Text = ""
        Me.bus_campoTexto.s_limpiar()
        Me.txt_Texto.Texto = ""
    End Sub

    ''' <summary>
    ''' Base focus handling runs first, then focus is moved to the first field by its client id.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_textoDefecto.ClientID)
    End Sub

    ''' <summary>
    ''' For example, id 7 loads record 7 for the current user, stores the id and uid, and then
    ''' checks editability against the table name "gui_textoDefecto".
    ''' </summary>
    Public Sub s_enlazar(p_int_idRegistro As Integer)
        'si el registro existe, entonces carguelo al formulario
        If p_int_idRegistro > 0 Then

            Dim l_gui_textoDefecto As New gui_textoDefecto(p_int_idRegistro, samm_web.web.f_int_usuarioActual())
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro
            Me.a_str_uid = l_gui_textoDefecto.f_str_getUid()
            Me.m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "gui_textoDefecto")

            'XX(INICIO) PLANTILLA
            If Not Me.m_bol_registroEditable Then
                ' Auxiliary display values are fetched only for read-only records, where the
                ' lookup shows plain text instead of a selectable value.
                l_gui_textoDefecto.f_str_enlazarAuxiliares()
            End If
            Me.txt_textoDefecto.Text = l_gui_textoDefecto.a_str_textoDefecto
            Me.txt_textoDefecto_codigo.Text = l_gui_textoDefecto.a_str_textoDefecto_codigo
            If Me.m_bol_registroEditable Then
                ' An editable record sets the selected id and clears any display text, so the
                ' lookup can show its own caption.
                Me.bus_campoTexto.ValorSeleccionado = l_gui_textoDefecto.a_int_id_campoTexto
                Me.bus_campoTexto.a_str_texto = ""
            Else
                Me.bus_campoTexto.a_str_texto = l_gui_textoDefecto.a_str_campoTexto_aux
            End If
            Me.txt_Texto.Texto = l_gui_textoDefecto.a_str_Texto
            'XX(FIN) PLANTILLA


            'XX(INICIO) PLANTILLA
            If m_bol_registroEditable Then
                ' An editable record opens in insertar state only when the matching create or edit
                ' permission is set. Otherwise, or when the record is not editable, the form is
                ' locked.
                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.insertar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.bloqueado
                End If
            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.bloqueado
            End If
            'XX(FIN) PLANTILLA

        End If
    End Sub

    ''' <summary>
    ''' Builds the entity from the current id (0 means a new record), copies the field values, then
    ''' either inserts it with the license and company or updates it. A non-empty result is an error
    ''' text and is thrown after the resource prefix. An empty result means success.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim l_gui_textoDefecto As New gui_textoDefecto(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual())
        'XX(INICIO) PLANTILLA
        Dim l_str_resultado As String = ""

        l_gui_textoDefecto.a_str_textoDefecto = txt_textoDefecto.Text
        l_gui_textoDefecto.a_str_textoDefecto_codigo = txt_textoDefecto_codigo.Text
        ' -1 means no selection, in which case the entity keeps the id_campoTexto it was built
        ' with.
        If bus_campoTexto.ValorSeleccionado <> -1 Then
            l_gui_textoDefecto.a_int_id_campoTexto = bus_campoTexto.ValorSeleccionado
        End If
        l_gui_textoDefecto.a_str_Texto = txt_Texto.Texto
        'XX(FIN) PLANTILLA

        If a_int_idRegistroSeleccionado = 0 Then
            l_str_resultado = l_gui_textoDefecto.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), Nothing)
        Else
            l_str_resultado = l_gui_textoDefecto.f_strActualizar(Nothing)
        End If
        If l_str_resultado <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_resultado)
        Else
            ' The id is read back from the entity so that a later save on the same form updates
            ' the record instead of inserting it again.
            Me.a_int_idRegistroSeleccionado = l_gui_textoDefecto.a_int_id
            ' When an "nx" value is given, the opener receives the new id and the name of its
            ' search function; for example, nx "Cliente" gives s_busquedaAvanzada_Cliente(). The
            ' value is JavaScript-encoded before it goes into the script. Without "nx", the window
            ' just closes.
            If Request.QueryString("nx") <> "" Then
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & Me.a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                DirectCast(Me.Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If
            Me.s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Starts from "1=1" so each filled field can be appended with " and ...". Text fields use LIKE
    ''' with % on both sides and doubled single quotes, while the lookup adds an equality on its id.
    ''' For example, code A'B with lookup 3 gives 1=1 and [textoDefecto_codigo] like '%A''B%' and
    ''' [id_campoTexto] =3.
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim l_str_filtro As String = "1=1"
        If txt_textoDefecto.Text <> "" Then
            l_str_filtro += " and [textoDefecto] like '%" & txt_textoDefecto.Text.Replace("'", "''") & "%'"
        End If
        If txt_textoDefecto_codigo.Text <> "" Then
            l_str_filtro += " and [textoDefecto_codigo] like '%" & txt_textoDefecto_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_campoTexto.ValorSeleccionado <> -1 Then
            l_str_filtro += " and [id_campoTexto] =" & bus_campoTexto.ValorSeleccionado
        End If
        If txt_Texto.Texto <> "" Then
            l_str_filtro += " and [Texto] like '%" & txt_Texto.Texto.Replace("'", "''") & "%'"
        End If
        Return l_str_filtro
    End Function

#End Region

#Region "Metodos Propios"

    ''' <summary>
    ''' Inline handlers show the help bubble on click or focus and hide it on blur or key press. The
    ''' custom controls take their help text through their own bubble properties.
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        txt_textoDefecto.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_textodefecto_textodefecto & "')"
        txt_textoDefecto.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_textodefecto_textodefecto & "')"
        txt_textoDefecto.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_textoDefecto.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        txt_textoDefecto_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_textodefecto_textodefecto_codigo & "')"
        txt_textoDefecto_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.gui_textodefecto_textodefecto_codigo & "')"
        txt_textoDefecto_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_textoDefecto_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
        bus_campoTexto.textoBocadillo = Resources.res_campoAyuda.gui_textodefecto_id_campotexto
        txt_Texto.TextoBocadillo = Resources.res_campoAyuda.gui_textodefecto_texto
    End Sub

    ''' <summary>
    ''' Clears the click and focus handlers and the bubble texts. The blur and keypress handlers
    ''' stay, and they only hide the bubble.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_textoDefecto.Attributes("onclick") = ""
        txt_textoDefecto.Attributes("onfocus") = ""
        txt_textoDefecto_codigo.Attributes("onclick") = ""
        txt_textoDefecto_codigo.Attributes("onfocus") = ""
        bus_campoTexto.textoBocadillo = ""
        txt_Texto.TextoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

    ''' <summary>
    ''' Puts the lookup in validation group "form" as mandatory. s_quitarPropiedadesEdicion later
    ''' resets only the mandatory flag.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_campoTexto.a_str_grupoValidacion = "form"
        bus_campoTexto.a_bln_obligatorio = True
    End Sub

    Private Sub s_quitarPropiedadesEdicion()
        bus_campoTexto.a_bln_obligatorio = False
    End Sub

#End Region


End Class
End Namespace
