' Edits a single incoterm record through two text fields, and also drives searching, inserting and
' duplicating. s_enlazar loads a record by id, fills the fields and picks the form state from the
' record's editability and the user's permissions. s_cambiarEstadoControles then restyles the
' fields for that state. The save button either persists the record through s_guardarFormulario
' or, in search mode, sends a filter built from the fields. In both cases the host grid is told
' through OnActualizaGrilla, and the inherited a_enu_estadoFormulario and
' a_int_idRegistroSeleccionado carry state between calls.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_doc_incoterm
    Inherits formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded record's uid. It
    ''' decides whether auxiliaries are bound and whether the form may enter Insercion.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Propiedades"



#End Region

#Region "Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are filled only on the first request and rely on view state to keep their text
        ' across postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, _
                ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click


        ' Insercion and Duplicar both save, Busqueda searches, and any other state makes the click
        ' do nothing.
        If a_enu_estadoFormulario = enu_estadoFormulario.Insercion Or _
            a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_guardarFormulario()
            ' The "guardarRegistro" command with an empty argument lets the host grid reload after
            ' the save has succeeded; a failed save throws before reaching here.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))

            ' Forces the master page's upp_barra panel to refresh during a partial postback; the
            ' cast assumes that control exists and is an UpdatePanel.
            CType(Me.Page.Master.FindControl("upp_barra"), UpdatePanel).Update()

        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' The filter string travels as the command argument so the host can apply it to its
            ' grid.
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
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

#Region "Métodos"


    Public Sub s_inicializarControles()
        lbl_incoterm.Text = Resources.res_metadata.doc_incoterm_incoterm
        lbl_incoterm_codigo.Text = Resources.res_metadata.doc_incoterm_incoterm_codigo
        vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

    End Sub

    ''' <summary>
    ''' The base class adjusts its own controls first, then each state gets its own CSS class on
    ''' both fields.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If a_enu_estadoFormulario = enu_estadoFormulario.Consulta Then
            s_ocultarControlesBusqueda()
            txt_incoterm.CssClass = "txt_formulario_blo"
            txt_incoterm_codigo.CssClass = "txt_formulario_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Busqueda Then
            ' Entering search clears the fields so values of the last shown record do not become
            ' filter terms.
            s_limpiarControles()
            s_mostrarControlesBusqueda()

            txt_incoterm.CssClass = "txt_formulario_bus"
            txt_incoterm_codigo.CssClass = "txt_formulario_bus"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Insercion Or _
            a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_ocultarControlesBusqueda()
            txt_incoterm.CssClass = "txt_formulario"
            txt_incoterm_codigo.CssClass = "txt_formulario"
        End If
    End Sub

    Public Overrides Sub s_limpiarControles()
        'limpia los controles

        txt_incoterm.Text = ""
        txt_incoterm_codigo.Text = ""

    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(txt_incoterm.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of zero or below leave the fields, the selected id and the form state unchanged.
        If p_int_idRegistro > 0 Then

            Dim lo_seg_doc_incoterm As doc_incoterm = New doc_incoterm(p_int_idRegistro, web.f_int_usuarioActual())
            a_int_idRegistroSeleccionado = p_int_idRegistro
            a_str_uid = lo_seg_doc_incoterm.f_str_getUid()

            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_incoterm")

            If Not m_bol_registroEditable Then
                ' Auxiliary data is bound only when the record is not editable.
                lo_seg_doc_incoterm.f_str_enlazarAuxiliares()
            End If

            txt_incoterm.Text = lo_seg_doc_incoterm.a_str_incoterm
            txt_incoterm_codigo.Text = lo_seg_doc_incoterm.a_str_incoterm_codigo

            ' An editable record the user may edit is opened in Insercion, which this form uses
            ' for editing too; every other case falls back to read-only Consulta.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Insercion
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Consulta
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Consulta
            End If

        End If
    End Sub

    Public Sub s_guardarFormulario()
        ' Built with id 0 for a new record or with the selected id to load the existing one before
        ' its fields are overwritten.
        Dim lo_seg_doc_incoterm As doc_incoterm = New doc_incoterm(a_int_idRegistroSeleccionado, web.f_int_usuarioActual())
        Dim strSalida As String = ""
        lo_seg_doc_incoterm.a_str_incoterm = txt_incoterm.Text
        lo_seg_doc_incoterm.a_str_incoterm_codigo = txt_incoterm_codigo.Text


        ' Id 0 inserts, any other id updates; an empty strSalida means the data layer reported no
        ' error.
        If a_int_idRegistroSeleccionado = 0 Then
            strSalida = lo_seg_doc_incoterm.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing)

            ' Rows in intermediate tables are copied from a_int_idRegistroDuplicar to the new id
            ' only after a successful insert while duplicating.
            If strSalida = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                samm_logica.Aplicacion.f_str_duplicarRegistroEnIntermedias("doc_incoterm", a_int_idRegistroDuplicar, lo_seg_doc_incoterm.a_int_id, web.f_int_usuarioActual(), web.f_str_empresaActual("doc_incoterm"), web.f_str_licencia(True))

            End If
        Else
            strSalida = lo_seg_doc_incoterm.f_strActualizar(Nothing)

        End If

        If strSalida <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar & strSalida)
        Else
            ' After an insert the object holds the new id, so adopting it makes the next save an
            ' update rather than a second insert.
            If Me.a_int_idRegistroSeleccionado <> lo_seg_doc_incoterm.a_int_id Then
                Me.a_int_idRegistroSeleccionado = lo_seg_doc_incoterm.a_int_id
                s_cambiarEstadoControles()
            End If
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' "1=1" lets each condition be appended with " and". For example, incoterm O'X with an
        ' empty code gives "1=1 and [incoterm] like '%O''X%'", because the quote is doubled.
        Dim str_filtro As String = "1=1"

        If Not txt_incoterm.Text = "" Then
            str_filtro = str_filtro & " and [incoterm] like '%" & Replace(txt_incoterm.Text, "'", "''") & "%'"
        End If

        If Not txt_incoterm_codigo.Text = "" Then
            str_filtro = str_filtro & " and [incoterm_codigo] like '%" & Replace(txt_incoterm_codigo.Text, "'", "''") & "%'"
        End If

        Return str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' Click and focus show the bubble with the field's help text, while blur and keypress hide
        ' tbl_bocadillo.
        txt_incoterm.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_incoterm_incoterm & "')"
        txt_incoterm.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_incoterm_incoterm & "')"
        txt_incoterm.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_incoterm.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_incoterm_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_incoterm_incoterm_codigo & "')"
        txt_incoterm_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.doc_incoterm_incoterm_codigo & "')"
        txt_incoterm_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_incoterm_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"
    End Sub

    Private Sub quitarToolTipAyuda()
        ' Clears only the click and focus handlers, so the blur and keypress hide handlers remain
        ' on the fields.
        txt_incoterm.Attributes.Item("onclick") = ""
        txt_incoterm.Attributes.Item("onfocus") = ""

        txt_incoterm_codigo.Attributes.Item("onclick") = ""
        txt_incoterm_codigo.Attributes.Item("onfocus") = ""
    End Sub
    Private Sub s_mostrarControlesBusqueda()

    End Sub
    Private Sub s_ocultarControlesBusqueda()

    End Sub

#End Region

End Class
End Namespace
