' Drives a form for one failure record, or for one cause record when the query string "f" is "c".
' The "f" value picks the labels, the help texts, the parent-lookup filter and the type id that is
' saved: "c" means type 2, and anything else saves type 1. On first load the form is initialised
' and, when an "id" is given, the record is loaded and the form is put into edit or read-only
' state. The save button either writes the record and closes the popup window, or in search mode
' builds an SQL filter for the owning grid. Methods share the selected record id and the form
' state held by the base class.
Imports System.Data.Common
Imports website.samm_web
Imports System.Web.UI.WebControls
Imports website.samm_controles
Imports controles
Imports samm_logica.Aplicacion
Imports samm_logica

Namespace samm_componentes
Public Class controles_seg_equ_falla_N
    Inherits formularioASCX

    ''' <summary>
    ''' Set only in s_enlazar from the base-class editability check on the record's uid. When False,
    ''' the record's auxiliaries are bound and the form is forced into read-only display whatever
    ''' the user's rights.
    ''' </summary>
    Private m_bol_registroEditable As Boolean


#Region "page"

    ''' <summary>
    ''' Runs only on the first request, because postbacks keep control values in view state. Labels
    ''' and lookup filters are set before binding so the loaded record lands in configured controls.
    ''' A non-numeric "id" makes CInt throw.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then

            Call s_inicializarControles()
            If Request.QueryString("id") <> "" Then
                Call s_enlazar(CInt(Request.QueryString("id")))
            End If

        End If

    End Sub

#End Region

#Region "controles"

    ''' <summary>
    ''' In add state the record is saved and the grid is told with "guardarRegistro". In search
    ''' state the grid gets "ActualizaGrilla" with the filter text. Any other state does nothing. If
    ''' s_guardarFormulario throws, the grid event is not raised.
    ''' </summary>
    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click

        If a_enu_estadoFormulario = enu_estadoFormulario.Adicionar Then

            Call s_guardarFormulario()
            Call OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then

            Call OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))

        End If

    End Sub

    ''' <summary>
    ''' Toggles the client-side help bubbles on the editable fields, following the checkbox state
    ''' after each change.
    ''' </summary>
    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            Call establecerToolTipAyuda()
        Else
            Call quitarToolTipAyuda()
        End If


    End Sub

#End Region

#Region "Métodos de inicialización y de lógica"

    ''' <summary>
    ''' For "c", labels come from res_etiquetas_equ and the parent lookup is limited to type 2. For
    ''' "f" it is limited to type 1. With no or another "f" value the labels match "f", but no
    ''' lookup filter is set. Example: ?f=c gives the filter "id_tipoFalla=2".
    ''' </summary>
    Public Sub s_inicializarControles()
        If Request.QueryString("f") = "c" Then
            lbl_falla.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causa")
            lbl_falla_codigo.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaCodigo")
            lbl_id_fallaPadre.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaPadre")
            bus_fallaPadre.a_str_filtros = "id_tipoFalla=" & 2
        ElseIf Request.QueryString("f") = "f" Then
            lbl_falla.Text = Resources.res_metadata.equ_falla_falla
            lbl_falla_codigo.Text = Resources.res_metadata.equ_falla_falla_codigo
            lbl_id_fallaPadre.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_falla_id_falla")
            bus_fallaPadre.a_str_filtros = "id_tipoFalla=" & 1
        Else
            lbl_falla.Text = Resources.res_metadata.equ_falla_falla
            lbl_falla_codigo.Text = Resources.res_metadata.equ_falla_falla_codigo
            lbl_id_fallaPadre.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_falla_id_falla")
        End If
        lbl_procedimiento.Text = Resources.res_metadata.equ_falla_procedimiento

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base class runs first, then the current state picks a CSS suffix: "_blo" for read-only
    ''' display, "_bus" for search and none for add. The state holds a single value, so at most one
    ''' of the three blocks runs.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        Call MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.MostrarRegistro Then

            Call s_ocultarControlesBusqueda()

            Call s_quitarPropiedadesEdicion()

            txt_falla.CssClass = "txt_formulario_blo"
            txt_falla_codigo.CssClass = "txt_formulario_blo"
            bus_fallaPadre.CssClass = "_blo"
            txt_procedimiento.CssClass = "txt_formulario_blo"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then

            ' Search starts from empty controls so no loaded values leak into the filter.
            Call s_limpiarControles()

            Call s_mostrarControlesBusqueda()

            Call s_quitarPropiedadesEdicion()

            txt_falla.CssClass = "txt_formulario_bus"
            txt_falla_codigo.CssClass = "txt_formulario_bus"
            bus_fallaPadre.CssClass = "_bus"
            txt_procedimiento.CssClass = "txt_formulario_bus"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Adicionar Then

            Call s_ocultarControlesBusqueda()

            Call s_controlesEdicion()

            txt_falla.CssClass = "txt_formulario"
            txt_falla_codigo.CssClass = "txt_formulario"
            bus_fallaPadre.CssClass = ""
            txt_procedimiento.CssClass = "txt_formulario"
            ' The lookup excludes the record's own id so a record cannot be chosen as its own
            ' parent. Example: editing record 15 with f=f offers only type-1 records other than
            ' 15.
            If Request.QueryString("f") = "f" Then
                bus_fallaPadre.a_str_filtros = "id<>" & a_int_idRegistroSeleccionado & "and id_tipoFalla=" & 1
            ElseIf Request.QueryString("f") = "c" Then
                bus_fallaPadre.a_str_filtros = "id<>" & a_int_idRegistroSeleccionado & "and id_tipoFalla=" & 2

            Else
                bus_fallaPadre.a_str_filtros = "id<>" & a_int_idRegistroSeleccionado
            End If

            ' Rebinds the lookup so the new filter takes effect.
            bus_fallaPadre.s_enlazar()
        End If

    End Sub

    ''' <summary>
    ''' Also used when entering search state, so every field that f_str_obtenerFiltro reads must be
    ''' reset here.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()

        txt_falla.Text = ""
        txt_falla_codigo.Text = ""
        Call bus_fallaPadre.s_limpiar()
        txt_procedimiento.Texto = ""

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()

        SetFocus(txt_falla.ClientID)

    End Sub

    ''' <summary>
    ''' Ids of zero or less are ignored and leave the form state unchanged. The record is loaded for
    ''' the current user, and its uid decides editability against "equ_falla". Because the id here
    ''' is always positive, an editable record opens in add (edit) state only when the user may
    ''' edit, and otherwise in read-only display.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)

        If p_int_idRegistro > 0 Then
            Dim l_equ_falla As New capadatos.samm_datos.equ_falla(p_int_idRegistro, web.f_int_usuarioActual())

            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = l_equ_falla.f_str_getUid

            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "equ_falla")

            If m_bol_registroEditable = False Then l_equ_falla.f_str_enlazarAuxiliares()

            txt_falla.Text = l_equ_falla.a_str_falla
            txt_falla_codigo.Text = l_equ_falla.a_str_falla_codigo
            ' The selected parent is set before rebinding so the lookup shows it.
            bus_fallaPadre.ValorSeleccionado = l_equ_falla.a_int_id_falla
            bus_fallaPadre.s_enlazar()
            txt_procedimiento.Texto = l_equ_falla.a_str_procedimiento

            If m_bol_registroEditable Then
                If (a_int_idRegistroSeleccionado = 0) AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Adicionar
                ElseIf (a_int_idRegistroSeleccionado > 0) AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Adicionar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.MostrarRegistro

                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.MostrarRegistro

            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the existing record, or id 0 for a new one, and copies the form values onto it. An
    ''' insert receives the licence and company, while an update does not. A non-empty message from
    ''' the data layer is turned into an exception, so the window stays open.
    ''' </summary>
    Public Sub s_guardarFormulario()
        Dim l_equ_falla As New capadatos.samm_datos.equ_falla(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

        Dim l_str_mensaje As String = ""

        'Parametros
        l_equ_falla.a_str_falla = txt_falla.Text
        l_equ_falla.a_str_falla_codigo = txt_falla_codigo.Text
        ' And binds tighter than OrElse, so this passes when the record is new, when the parent is
        ' unchanged, or when Equipo.f_bol_validarAgregadoFallaPadre accepts the new parent for
        ' this record in the current company.
        If (a_int_idRegistroSeleccionado = 0 OrElse (a_int_idRegistroSeleccionado <> 0 And l_equ_falla.a_int_id_falla = bus_fallaPadre.ValorSeleccionado OrElse Equipo.f_bol_validarAgregadoFallaPadre(bus_fallaPadre.ValorSeleccionado, a_int_idRegistroSeleccionado, web.f_str_empresaActual("equ_falla")))) Then
            ' -1 means no parent was picked, so the parent already on the loaded record is kept.
            If bus_fallaPadre.ValorSeleccionado <> -1 Then
                l_equ_falla.a_int_id_falla = bus_fallaPadre.ValorSeleccionado
            End If

            l_equ_falla.a_str_procedimiento = txt_procedimiento.Texto
            If Request.QueryString("f") = "f" Then
                l_equ_falla.a_int_id_tipoFalla = 1
            ElseIf Request.QueryString("f") = "c" Then
                l_equ_falla.a_int_id_tipoFalla = 2

            Else
                l_equ_falla.a_int_id_tipoFalla = 1
            End If

            If a_int_idRegistroSeleccionado = 0 Then

                l_str_mensaje = l_equ_falla.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)

            Else

                l_str_mensaje = l_equ_falla.f_strActualizar(Nothing)

            End If

            If l_str_mensaje <> "" Then

                Throw New Exception(Resources.res_mensajes.errorGuardar & l_str_mensaje)

            End If

            ' After an insert the record carries its new id, which the popup reports back.
            a_int_idRegistroSeleccionado = l_equ_falla.a_int_id
            ' With "nx" the opener receives the new id and the name of a function built as
            ' s_busquedaAvanzada_ plus the encoded "nx" value, then the popup closes. Without it
            ' the popup just closes.
            If Request.QueryString("nx") <> "" Then

                Dim l_mas_web As website.samm_web.MasterPage = Page.Master
                Call l_mas_web.s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                Dim l_mas_web As website.samm_web.MasterPage = Page.Master
                Call l_mas_web.s_aplicarScript(Me, "window.close();", False)
            End If


            Call s_cambiarEstadoControles()

        Else
            ' A rejected parent saves nothing, and only the message depends on the mode. On
            ' success the message stays empty, so the label is cleared.
            If Request.QueryString("f") = "c" Then
                l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "causaPadreNoValido")
            Else
                l_str_mensaje = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "fallaPadreNoValido")
            End If

        End If


        lblMensaje.Text = l_str_mensaje


    End Sub

    ''' <summary>
    ''' Retorna el filtro SQL para la obtención de un grupo de registros en la búsqueda
    ''' </summary>
    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every optional clause be appended with " and". Single quotes
        ' are doubled inside LIKE patterns. Example: falla O'Ring gives "1=1 and [falla] like
        ' '%O''Ring%'". A parent of -1 adds no clause.
        Dim l_str_filtro As String = "1=1"

        If txt_falla.Text <> "" Then
            l_str_filtro += " and [falla] like '%" & Replace(txt_falla.Text, "'", "''") & "%'"
        End If
        If txt_falla_codigo.Text <> "" Then
            l_str_filtro += " and [falla_codigo] like '%" & Replace(txt_falla_codigo.Text, "'", "''") & "%'"
        End If
        If bus_fallaPadre.ValorSeleccionado <> -1 Then
            l_str_filtro += " and [id_falla] =" & bus_fallaPadre.ValorSeleccionado
        End If

        If txt_procedimiento.Texto <> "" Then
            l_str_filtro += " and [procedimiento] like '%" & Replace(txt_procedimiento.Texto, "'", "''") & "%'"
        End If

        Return l_str_filtro
    End Function

    ''' <summary>
    ''' Click and focus show the bubble with the field's help text, while blur and key press hide
    ''' tbl_bocadillo. "c" uses cause texts from res_etiquetas_equ, and "f" and any other value use
    ''' the same failure texts. The procedure help is the same in every mode.
    ''' </summary>
    Private Sub establecerToolTipAyuda()

        If Request.QueryString("f") = "f" Then
            txt_falla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_falla_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            bus_fallaPadre.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_falla_id_falla")
            txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.equ_falla_procedimiento

        ElseIf Request.QueryString("f") = "c" Then
            txt_falla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaAyuda") & "')"
            txt_falla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaAyuda") & "')"
            txt_falla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_falla_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaCodigoAyuda") & "')"
            txt_falla_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaCodigoAyuda") & "')"
            txt_falla_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            bus_fallaPadre.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "causaPadreAyuda")
            txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.equ_falla_procedimiento
        Else

            txt_falla.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla & "')"
            txt_falla.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

            txt_falla_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.equ_falla_falla_codigo & "')"
            txt_falla_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
            txt_falla_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
            bus_fallaPadre.textoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "equ_falla_id_falla")
            txt_procedimiento.TextoBocadillo = Resources.res_campoAyuda.equ_falla_procedimiento
        End If

    End Sub

    ''' <summary>
    ''' Only the click and focus handlers are cleared, and the hide handlers on blur and key press
    ''' stay set.
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        txt_falla.Attributes("onclick") = ""
        txt_falla.Attributes("onfocus") = ""
        txt_falla_codigo.Attributes("onclick") = ""
        txt_falla_codigo.Attributes("onfocus") = ""
        bus_fallaPadre.textoBocadillo = ""
        txt_procedimiento.TextoBocadillo = ""

    End Sub

    ''' <summary>
    ''' Rebinding the parent lookup is the only step the edit state needs.
    ''' </summary>
    Private Sub s_controlesEdicion()
        bus_fallaPadre.s_enlazar()

    End Sub

    Private Sub s_quitarPropiedadesEdicion()

    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub


#End Region

End Class
End Namespace
