' An ASP.NET user control that creates, views and searches naturaleza tercero records through two
' text boxes. On the first request it sets labels from resources, and when the query string
' carries an id it loads that record with ter_naturalezaTercero and chooses an editable (Create)
' or read-only (Consulta) state. The save button behaves according to the state shared with the
' base class. In Create it stores the record and closes the window through a script. In Busqueda
' it raises the grid event with a SQL filter built from the fields.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports samm_logica.Aplicacion
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_ter_naturalezaTercero_N
    Inherits formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from f_bol_registroEditable. When it is False, the record's auxiliaries are
    ''' loaded and the form is forced into Consulta whatever the user's permissions are.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Eventos de pagina"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Initialization and loading run only on the first request, so a postback never overwrites
        ' what the user typed.
        If Not IsPostBack Then

            s_inicializarControles()


            ' CInt throws on a non-numeric id. An id of 0 or less is accepted here but ignored
            ' inside s_enlazar.
            If Request.QueryString("id") <> "" Then
                s_enlazar(CInt(Request.QueryString("id")))

            End If

        End If


    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click


        ' In Create the save runs before the grid is notified. A failed save throws, so
        ' "guardarRegistro" is raised only after success. Busqueda saves nothing and passes the
        ' filter as the command argument. Consulta does nothing.
        If a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Create Then

            s_guardarFormulario()

            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

        ElseIf a_enu_estadoFormulario = samm_logica.enu_estadoFormulario.Busqueda Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If

    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged

        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()

        Else
            quitarToolTipAyuda()

        End If
    End Sub


#End Region

#Region "Propiedades y métodos propios del control"

    Public Sub s_inicializarControles()

        lbl_naturalezaTercero.Text = Resources.res_metadata.ter_naturalezatercero_naturalezatercero
        lbl_naturalezaTercero_codigo.Text = Resources.res_metadata.ter_naturalezatercero_naturalezatercero_codigo

        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' The base class runs first. Each state then picks a CSS class: _blo for Consulta, _bus for
    ''' Busqueda and the plain class for Create. Busqueda also empties the fields so a search starts
    ''' blank.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()

        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then

            s_ocultarControlesBusqueda()

            txt_naturalezaTercero.CssClass = "txt_formulario_blo"
            txt_naturalezaTercero_codigo.CssClass = "txt_formulario_blo"


        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            s_limpiarControles()

            s_mostrarControlesBusqueda()

            txt_naturalezaTercero.CssClass = "txt_formulario_bus"
            txt_naturalezaTercero_codigo.CssClass = "txt_formulario_bus"

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Create Then

            s_ocultarControlesBusqueda()

            txt_naturalezaTercero.CssClass = "txt_formulario"
            txt_naturalezaTercero_codigo.CssClass = "txt_formulario"

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()

        txt_naturalezaTercero.Text = ""
        txt_naturalezaTercero_codigo.Text = ""


    End Sub

    Public Overrides Sub Focus()

        MyBase.Focus()
        ' The first text box gets the client-side focus.
        SetFocus(txt_naturalezaTercero.ClientID)

    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)


        Dim lob_naturalezatercero As ter_naturalezaTercero

        ' An id of 0 or less leaves the fields and the state untouched.
        If p_int_idRegistro > 0 Then


            lob_naturalezatercero = New ter_naturalezaTercero(p_int_idRegistro, web.f_int_usuarioActual)

            ' The id is stored before the permission check, so for an existing record the editable
            ' branch below is decided by a_bln_puedeEditar.
            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = lob_naturalezatercero.f_str_getUid()
            m_bol_registroEditable = f_bol_registroEditable(a_str_uid, "ter_naturalezaTercero")

            If m_bol_registroEditable = False Then
                ' Auxiliary data is loaded only for records that are not editable.
                lob_naturalezatercero.f_str_enlazarAuxiliares()
            End If

            txt_naturalezaTercero.Text = lob_naturalezatercero.a_str_naturalezaTercero

            txt_naturalezaTercero_codigo.Text = lob_naturalezatercero.a_str_naturalezaTercero_codigo

            If (m_bol_registroEditable = True) Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    'permite editar el registro cuando puede
                    a_enu_estadoFormulario = enu_estadoFormulario.Create
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    'permite editar el registro existente cuando puede editar
                    a_enu_estadoFormulario = enu_estadoFormulario.Create
                Else
                    'si el usuario no puede cargar el registro en modo edición, lo fuerza a consulta
                    a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If
            Else
                'Si el registro no es editable en el estado en que se encuentra, el usuario no puede editarlo
                a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            End If

        End If

    End Sub

    Public Sub s_guardarFormulario()

        ' An id of 0 means a new record. It is inserted with the licence and the current company,
        ' while any other id is updated. A non-empty returned message means failure.
        Dim lob_naturalezaTercero As New ter_naturalezaTercero(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
        Dim lstr_mensaje As String = ""

        lob_naturalezaTercero.a_str_naturalezaTercero = txt_naturalezaTercero.Text

        lob_naturalezaTercero.a_str_naturalezaTercero_codigo = txt_naturalezaTercero_codigo.Text


        If a_int_idRegistroSeleccionado = 0 Then
            lstr_mensaje = lob_naturalezaTercero.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
        Else
            lstr_mensaje = lob_naturalezaTercero.f_strActualizar(Nothing)
        End If

        If lstr_mensaje <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & lstr_mensaje)
        End If


        ' The id is read back from the object so the opener receives the stored record's id.
        a_int_idRegistroSeleccionado = lob_naturalezaTercero.a_int_id

        If Request.QueryString("nx") <> "" Then
            ' Every character other than letters, digits and underscore is removed before nx
            ' enters the script, so "a-b;c" becomes "abc". The opener's capturarNuevoID then
            ' receives the new id and the callback name s_busquedaAvanzada_abc().
            Dim lstr_nx As String = System.Text.RegularExpressions.Regex.Replace(Request.QueryString("nx"), "[^A-Za-z0-9_]", "")
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & a_int_idRegistroSeleccionado & _
                                                                    "','s_busquedaAvanzada_" & lstr_nx & "()');window.close()", False)
        Else
            CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
        End If

        ' Runs after the script is registered and restyles the fields for the current state.
        s_cambiarEstadoControles()

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String

        ' Starting from "1=1" lets each condition be appended with " and ". When both boxes are
        ' empty, the filter matches every row.
        Dim lstr_Filtro As String = "1=1"


        If txt_naturalezaTercero.Text <> "" Then
            ' Single quotes are doubled for SQL, so O'Brien becomes like '%O''Brien%'.
            lstr_Filtro = lstr_Filtro & " and [naturalezaTercero] like '%" & Replace(txt_naturalezaTercero.Text, "'", "''") & "%'"
        End If
        If txt_naturalezaTercero_codigo.Text <> "" Then
            lstr_Filtro = lstr_Filtro & " and [naturalezaTercero_codigo] like '%" & Replace(txt_naturalezaTercero_codigo.Text, "'", "''") & "%'"
        End If


        Return lstr_Filtro

    End Function

#End Region

#Region "metodos in-habilitados"

  Private Sub establecerToolTipAyuda()


    ' The resource help text is placed inside a single-quoted JavaScript string. The onblur and
    ' onkeypress handlers hide tbl_bocadillo again.
    txt_naturalezaTercero.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero & "')"
    txt_naturalezaTercero.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero & "')"
    txt_naturalezaTercero.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_naturalezaTercero.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

    txt_naturalezaTercero_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero_codigo & "')"
    txt_naturalezaTercero_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.ter_naturalezatercero_naturalezatercero_codigo & "')"
    txt_naturalezaTercero_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
    txt_naturalezaTercero_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


  End Sub


  ''' <summary>
  ''' Only onclick and onfocus are cleared. The onblur and onkeypress handlers stay in place and
  ''' keep hiding tbl_bocadillo.
  ''' </summary>
  Private Sub quitarToolTipAyuda()

    txt_naturalezaTercero.Attributes.Item("onclick") = ""
    txt_naturalezaTercero.Attributes.Item("onfocus") = ""
    txt_naturalezaTercero_codigo.Attributes.Item("onclick") = ""
    txt_naturalezaTercero_codigo.Attributes.Item("onfocus") = ""


  End Sub

    Private Sub s_mostrarControlesBusqueda()


    End Sub

    Private Sub s_ocultarControlesBusqueda()


    End Sub

#End Region

End Class
End Namespace
