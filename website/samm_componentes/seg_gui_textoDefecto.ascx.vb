' Code-behind for a user control that shows, edits, duplicates and searches gui_textoDefecto
' records. s_enlazar loads a record by id, fills the fields, and sets a_enu_estadoFormulario from
' editability and permissions. s_cambiarEstadoControles then restyles the fields for that state.
' The save button reads the same state: in Editar or Duplicar it persists through
' s_guardarFormulario, and in Buscar it passes a filter from f_str_obtenerFiltro to the grid
' through OnActualizaGrilla. A help checkbox attaches or removes the help bubbles on each field.
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports samm_logica
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_gui_textoDefecto
    Inherits formularioASCX

#Region "Propiedades"

#End Region

#Region "Variables"
    ''' <summary>
    ''' Set only in s_enlazar for the loaded record's uid. When False, the lookup gets display text
    ''' instead of an id, and the form is forced to Ver.
    ''' </summary>
    Dim m_bol_registroEditable As Boolean
#End Region

#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load   'Se ejecuta en cada petición de la página.
        ' Labels are filled only on the first request, so postbacks depend on the controls keeping
        ' their text between requests.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        ' If s_guardarFormulario throws, the grid event and the update of the master page's
        ' upp_barra panel are both skipped. In the Ver state the button does nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' In search mode nothing is saved; the filter string travels as the command argument
            ' of an "ActualizaGrilla" command.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Checked attaches the help handlers and texts; unchecked removes them.
        If chb_ayudaCampo.Checked = True Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "Métodos Generador"

    Public Sub s_inicializarControles()
        lbl_textoDefecto.Text = Resources.res_metadata.gui_textodefecto_textodefecto
        lbl_textoDefecto_codigo.Text = Resources.res_metadata.gui_textodefecto_textodefecto_codigo
        lbl_id_campoTexto.Text = Resources.res_metadata.gui_textodefecto_id_campotexto
        lbl_Texto.Text = Resources.res_metadata.gui_textodefecto_texto

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' After the base behaviour, only Ver, Buscar, Editar and Duplicar get field styling: "_blo"
    ''' classes lock the fields, "_bus" classes mark search fields, and plain classes allow editing.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Ver Then
            s_ocultarControlesBusqueda()
            txt_textoDefecto.CssClass = "txt_formulario_blo"
            txt_textoDefecto_codigo.CssClass = "txt_formulario_blo"
            bus_campoTexto.CssClass = "_blo"
            txt_Texto.CssClass = "txt_formulario_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Fields are cleared first so values left from a viewed record do not become search
            ' criteria.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_textoDefecto.CssClass = "txt_formulario_bus"
            txt_textoDefecto_codigo.CssClass = "txt_formulario_bus"
            bus_campoTexto.CssClass = "_bus"
            txt_Texto.CssClass = "txt_formulario_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Or a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_ocultarControlesBusqueda()
            txt_textoDefecto.CssClass = "txt_formulario"
            txt_textoDefecto_codigo.CssClass = "txt_formulario"
            bus_campoTexto.CssClass = ""
            txt_Texto.CssClass = "txt_formulario"
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()

        txt_textoDefecto.Text = ""
        txt_textoDefecto_codigo.Text = ""
        bus_campoTexto.s_limpiar()
        txt_Texto.Texto = ""

    End Sub

    ''' <summary>
    ''' Besides the base focus, the first text box receives focus through its ClientID.
    ''' </summary>
    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_textoDefecto.ClientID)
    End Sub

    ''' <summary>
    ''' An id of 0 or less changes nothing: fields, selected id and state stay as they were.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim lit_textoDefecto As capadatos.samm_datos.gui_textoDefecto

        If p_int_idRegistro > 0 Then
            lit_textoDefecto = New capadatos.samm_datos.gui_textoDefecto(p_int_idRegistro, web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = lit_textoDefecto.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "gui_textoDefecto")

            ' Only records that are not editable load auxiliary data, because the lookup then
            ' shows a_str_campoTexto_aux as text instead of selecting an id.
            If Not m_bol_registroEditable Then
                lit_textoDefecto.f_str_enlazarAuxiliares()
            End If

            txt_textoDefecto.Text = lit_textoDefecto.a_str_textoDefecto
            txt_textoDefecto_codigo.Text = lit_textoDefecto.a_str_textoDefecto_codigo
            If m_bol_registroEditable Then
                bus_campoTexto.ValorSeleccionado = lit_textoDefecto.a_int_id_campoTexto
                bus_campoTexto.a_str_texto = ""
            Else
                bus_campoTexto.a_str_texto = lit_textoDefecto.a_str_campoTexto_aux
            End If
            txt_Texto.Texto = lit_textoDefecto.a_str_Texto

            ' Because this block runs only for ids above 0, a_bln_puedeEditar decides between
            ' Editar and Ver for an editable record.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Ver
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Ver
            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()
        Dim lit_textoDefecto As capadatos.samm_datos.gui_textoDefecto
        Dim lstr_resultado As String = ""

        ' The constructor receives the current id, where 0 stands for a new record.
        lit_textoDefecto = New capadatos.samm_datos.gui_textoDefecto(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        lit_textoDefecto.a_str_textoDefecto = txt_textoDefecto.Text
        lit_textoDefecto.a_str_textoDefecto_codigo = txt_textoDefecto_codigo.Text
        ' A lookup value of -1 means nothing was chosen, so the object keeps the id_campoTexto it
        ' was constructed with.
        If bus_campoTexto.ValorSeleccionado <> -1 Then
            lit_textoDefecto.a_int_id_campoTexto = bus_campoTexto.ValorSeleccionado
        End If
        lit_textoDefecto.a_str_Texto = txt_Texto.Texto
        ' An id of 0 is inserted with the licence and the current company. In Duplicar mode, a
        ' successful insert also copies the intermediate-table rows from a_int_idRegistroDuplicar
        ' to the new id.
        If a_int_idRegistroSeleccionado = 0 Then
            lstr_resultado = lit_textoDefecto.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)
            If lstr_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("gui_textoDefecto", a_int_idRegistroDuplicar, lit_textoDefecto.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("gui_textoDefecto"), web.f_str_licencia(True))
            End If
        Else
            lstr_resultado = lit_textoDefecto.f_strActualizar(Nothing)
        End If
        ' Any non-empty result string counts as failure. A failed insert copies no intermediate
        ' records.
        If lstr_resultado <> "" Then Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_resultado)

        ' After an insert, a_int_id holds the new id. Storing it means the next save updates
        ' instead of inserting again; for example, the selected id goes from 0 to 57, and the next
        ' click calls f_strActualizar. The state refresh then reapplies the styles.
        If a_int_idRegistroSeleccionado <> lit_textoDefecto.a_int_id Then
            a_int_idRegistroSeleccionado = lit_textoDefecto.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    ''' <summary>
    ''' Starting from "1=1" lets each condition be appended with " and". Empty fields and a -1
    ''' lookup add nothing, so an empty form yields "1=1". Single quotes are doubled: typing O'Neil
    ''' in the first box with lookup 4 gives "1=1 and [textoDefecto] like '%O''Neil%' and
    ''' [id_campoTexto] =4".
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        Dim lstr_filtro As String = ""

        lstr_filtro = "1=1"

        If txt_textoDefecto.Text <> "" Then
            lstr_filtro = lstr_filtro & " and [textoDefecto] like '%" & txt_textoDefecto.Text.Replace("'", "''") & "%'"
        End If
        If txt_textoDefecto_codigo.Text <> "" Then
            lstr_filtro = lstr_filtro & " and [textoDefecto_codigo] like '%" & txt_textoDefecto_codigo.Text.Replace("'", "''") & "%'"
        End If
        If bus_campoTexto.ValorSeleccionado <> -1 Then
            lstr_filtro = lstr_filtro & " and [id_campoTexto] =" & bus_campoTexto.ValorSeleccionado
        End If
        If txt_Texto.Texto <> "" Then
            lstr_filtro = lstr_filtro & " and [Texto] like '%" & txt_Texto.Texto.Replace("'", "''") & "%'"
        End If

        Return lstr_filtro

    End Function

#End Region

#Region "Métodos Locales"

    ''' <summary>
    ''' The two plain text boxes get client handlers: click and focus show s_mostrarBocadillo with
    ''' the resource help text, while blur and keypress hide tbl_bocadillo. The lookup and the Texto
    ''' control receive the text through properties instead.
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
    ''' Clears the click and focus handlers and the bubble texts set by establecerToolTipAyuda.
    ''' </summary>
    Private Sub quitarToolTipAyuda()
        txt_textoDefecto.Attributes("onclick") = ""
        txt_textoDefecto.Attributes("onfocus") = ""
        txt_textoDefecto_codigo.Attributes("onclick") = ""
        txt_textoDefecto_codigo.Attributes("onfocus") = ""
        bus_campoTexto.textoBocadillo = ""
        txt_Texto.TextoBocadillo = ""
    End Sub

#End Region

#Region "Métodos Formateo"

    ''' <summary>
    ''' Called when the state changes to Buscar; it has no body, so it has no effect.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()

    End Sub

    ''' <summary>
    ''' Called for the Ver, Editar and Duplicar states; it has no body, so it has no effect.
    ''' </summary>
    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region

End Class
End Namespace
