' Drives an edit/search form for document-type records. s_enlazar loads one doc_tipoDocumento into
' two text boxes and seven "1"/"0" radio lists, and s_guardarFormulario writes them back by insert
' or update. f_str_obtenerFiltro turns the same controls into a SQL WHERE condition for searching.
' The inherited a_enu_estadoFormulario decides what happens: s_enlazar sets it,
' s_cambiarEstadoControles restyles and enables controls by it, and the save button either saves
' (Editar/Duplicar) or raises a grid refresh with the filter (Buscar).
' a_int_idRegistroSeleccionado is shared state: 0 means the next save inserts, and a positive
' value means it updates that record.
Imports System.Data.Common
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica

Namespace samm_componentes
Public Class controles_seg_doc_tipoDocumento
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded record's uid; when
    ''' False the form is forced to Visualizar regardless of the user's permissions.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "Metodos de Eventos"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Labels are filled only on the first request, not on postbacks.
        If Not IsPostBack Then
            s_inicializarControles()
        End If

    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Editar and Duplicar share the save path; Buscar never saves and only passes the current
        ' filter to the grid owner.
        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Or
            a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
            s_guardarFormulario()
            ' Raised only after s_guardarFormulario returns; if saving throws, the grid is not
            ' told to refresh.
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", String.Empty))
            ' Refreshes the master page's upp_barra UpdatePanel so it reflects the saved record
            ' after a partial postback.
            CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Some captions are read by key through f_str_textoDesdeArchivoRecurso and others through
    ''' typed resource properties; both come from the res_metadata resource set.
    ''' </summary>
    Public Sub s_inicializarControles()
        lbl_esUrgente.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_esurgente")
        lbl_tipoDocumento.Text = website.Resources.res_metadata.doc_tipodocumento_tipodocumento
        lbl_tipoDocumento_codigo.Text = website.Resources.res_metadata.doc_tipodocumento_tipodocumento_codigo
        lbl_esSalida.Text = website.Resources.res_metadata.doc_tipodocumento_essalida
        vlsFormulario.HeaderText = website.Resources.res_mensajes.camposObligatorios
        lbl_mostrarBodega.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_mostrarbodega")
        lbl_mostrarCentroCosto.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_mostrarcentrocosto")
        lbl_mostrarInconterm.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_mostrarincoterm")
        lbl_puedeSerMayor.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_puedesermayor")
        lbl_puedeSerMenor.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_tipodocumento_puedesermenor")
    End Sub
    ''' <summary>
    ''' Runs the base state handling first, then applies this form's styles; each state gets its own
    ''' CSS suffix (_blo read-only, _bus search, none for editing).
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' esSalida is disabled in every state, and only the Buscar branch below enables it again,
        ' so it can be searched on but not edited.
        rbl_esSalida.Enabled = False

        If a_enu_estadoFormulario = enu_estadoFormulario.Visualizar Then

            s_ocultarControlesBusqueda()
            txt_tipoDocumento.CssClass = "txt_formulario_blo"
            txt_tipoDocumento_codigo.CssClass = "txt_formulario_blo"
            rbl_esSalida.CssClass = "rbl_blo"
            rbl_mostrarBodega.CssClass = "rbl_blo"
            rbl_mostrarCentroCosto.CssClass = "rbl_blo"
            rbl_mostrarInconterm.CssClass = "rbl_blo"
            rbl_puedeSerMayor.CssClass = "rbl_blo"

            rbl_puedeSerMenor.CssClass = "rbl_blo"
            rbl_esUrgente.CssClass = "rbl_blo"
        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Entering search clears all values first so the filter starts with no conditions.
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_tipoDocumento.CssClass = "txt_formulario_bus"
            txt_tipoDocumento_codigo.CssClass = "txt_formulario_bus"

            rbl_esSalida.CssClass = "rbl_bus"
            rbl_mostrarBodega.CssClass = "rbl_bus"
            rbl_mostrarCentroCosto.CssClass = "rbl_bus"
            rbl_mostrarInconterm.CssClass = "rbl_bus"
            rbl_puedeSerMayor.CssClass = "rbl_bus"
            rbl_puedeSerMenor.CssClass = "rbl_bus"

            rbl_esSalida.Enabled = True
            rbl_mostrarBodega.Enabled = True
            rbl_mostrarCentroCosto.Enabled = True
            rbl_mostrarInconterm.Enabled = True
            rbl_puedeSerMayor.Enabled = True
            rbl_puedeSerMenor.Enabled = True
            rbl_esUrgente.Enabled = True

        End If

        If a_enu_estadoFormulario = enu_estadoFormulario.Editar Or
            a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then

            s_ocultarControlesBusqueda()
            txt_tipoDocumento.CssClass = "txt_formulario"
            txt_tipoDocumento_codigo.CssClass = "txt_formulario"

            rbl_esSalida.CssClass = "rbl"
            rbl_mostrarBodega.CssClass = "rbl"
            rbl_mostrarCentroCosto.CssClass = "rbl"
            rbl_mostrarInconterm.CssClass = "rbl"
            rbl_puedeSerMayor.CssClass = "rbl"
            rbl_puedeSerMenor.CssClass = "rbl"
            rbl_esUrgente.CssClass = "rbl"
        End If
    End Sub

    ''' <summary>
    ''' Setting SelectedValue to Nothing leaves the lists unselected, so f_str_obtenerFiltro adds no
    ''' condition for them and s_guardarFormulario leaves those flags as loaded.
    ''' </summary>
    Public Overrides Sub s_limpiarControles()
        txt_tipoDocumento.Text = ""
        txt_tipoDocumento_codigo.Text = ""
        rbl_esSalida.SelectedValue = Nothing
        rbl_mostrarBodega.SelectedValue = Nothing
        rbl_mostrarCentroCosto.SelectedValue = Nothing
        rbl_mostrarInconterm.SelectedValue = Nothing
        rbl_puedeSerMayor.SelectedValue = Nothing
        rbl_puedeSerMenor.SelectedValue = Nothing
        rbl_esUrgente.SelectedValue = Nothing
    End Sub
    Public Overrides Sub Focus()
        MyBase.Focus()
        ' Puts the browser focus on the first text box by its client id.
        SetFocus(txt_tipoDocumento.ClientID)
    End Sub

    ''' <summary>
    ''' Loads a record into the controls and chooses the form state; an id of 0 or less changes
    ''' nothing, so the previous values and state remain.
    ''' </summary>
    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim obj_tabla As doc_tipoDocumento
        If p_int_idRegistro > 0 Then
            obj_tabla = New doc_tipoDocumento(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = obj_tabla.f_str_getUid
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "doc_tipoDocumento")
            ' Only records that are not editable call f_str_enlazarAuxiliares before their values
            ' are shown.
            If Not m_bol_registroEditable Then
                obj_tabla.f_str_enlazarAuxiliares()
            End If

            txt_tipoDocumento.Text = obj_tabla.a_str_tipoDocumento
            txt_tipoDocumento_codigo.Text = obj_tabla.a_str_tipoDocumento_codigo



            ' Each Boolean is shown as "1" or "0", the values the radio lists hold;
            ' s_guardarFormulario converts them back with CBool.
            If obj_tabla.a_bol_esSalida Then
                rbl_esSalida.SelectedValue = "1"
            Else
                rbl_esSalida.SelectedValue = "0"
            End If

            If obj_tabla.a_bol_mostrarBodega Then
                rbl_mostrarBodega.SelectedValue = "1"
            Else
                rbl_mostrarBodega.SelectedValue = "0"
            End If


            If obj_tabla.a_bol_mostrarCentroCosto Then
                rbl_mostrarCentroCosto.SelectedValue = "1"
            Else
                rbl_mostrarCentroCosto.SelectedValue = "0"
            End If

            If obj_tabla.a_bol_mostrarIncoterm Then
                rbl_mostrarInconterm.SelectedValue = "1"
            Else
                rbl_mostrarInconterm.SelectedValue = "0"
            End If

            If obj_tabla.a_bol_puedeSerMayor Then
                rbl_puedeSerMayor.SelectedValue = "1"
            Else
                rbl_puedeSerMayor.SelectedValue = "0"
            End If

            If obj_tabla.a_bol_puedeSerMenor Then
                rbl_puedeSerMenor.SelectedValue = "1"
            Else
                rbl_puedeSerMenor.SelectedValue = "0"
            End If

            If obj_tabla.a_bol_esUrgente Then
                rbl_esUrgente.SelectedValue = "1"
            Else
                rbl_esUrgente.SelectedValue = "0"
            End If

            ' An editable record opens in Editar only if the user has the matching permission
            ' (create for id 0, edit for a positive id); otherwise, and for every non-editable
            ' record, it opens read-only in Visualizar.
            If m_bol_registroEditable Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                ElseIf a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar Then
                    a_enu_estadoFormulario = enu_estadoFormulario.Editar
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.Visualizar
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.Visualizar
            End If

            ' Only id 9 shows the camposTipoAlquiler message; every other id clears it, so a
            ' message from an earlier binding does not stay on screen.
            If p_int_idRegistro = 9 Then
                lbl_mensaje.Text = samm_web.web.f_str_textoDesdeArchivoRecurso("res_mensajes", "camposTipoAlquiler")
            Else
                lbl_mensaje.Text = ""
            End If

            ' The urgency label and list are hidden for id 1 and shown again for any other id.
            If p_int_idRegistro = 1 Then
                lbl_esUrgente.Visible = False
                rbl_esUrgente.Visible = False
            Else
                lbl_esUrgente.Visible = True
                rbl_esUrgente.Visible = True
            End If


        End If

    End Sub

    Public Sub s_guardarFormulario()
        ' Builds the object from the selected id, so id 0 yields a new record and a positive id
        ' the stored one, whose unchanged flags survive the assignments below.
        Dim obj_tabla As New doc_tipoDocumento(a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        Dim str_resultado As String = ""


        obj_tabla.a_str_tipoDocumento = txt_tipoDocumento.Text
        obj_tabla.a_str_tipoDocumento_codigo = txt_tipoDocumento_codigo.Text


        ' Comparing with Nothing treats it as an empty string, so a list with no selection skips
        ' the assignment; "1" converts to True and "0" to False.
        If rbl_esSalida.SelectedValue <> Nothing Then
            obj_tabla.a_bol_esSalida = CBool(rbl_esSalida.SelectedValue)
        End If

        If rbl_mostrarBodega.SelectedValue <> Nothing Then
            obj_tabla.a_bol_mostrarBodega = CBool(rbl_mostrarBodega.SelectedValue)
        End If

        If rbl_mostrarCentroCosto.SelectedValue <> Nothing Then
            obj_tabla.a_bol_mostrarCentroCosto = CBool(rbl_mostrarCentroCosto.SelectedValue)
        End If

        If rbl_mostrarInconterm.SelectedValue <> Nothing Then
            obj_tabla.a_bol_mostrarIncoterm = CBool(rbl_mostrarInconterm.SelectedValue)
        End If

        If rbl_puedeSerMayor.SelectedValue <> Nothing Then
            obj_tabla.a_bol_puedeSerMayor = CBool(rbl_puedeSerMayor.SelectedValue)
        End If

        If rbl_puedeSerMenor.SelectedValue <> Nothing Then
            obj_tabla.a_bol_puedeSerMenor = CBool(rbl_puedeSerMenor.SelectedValue)
        End If

        If rbl_esUrgente.SelectedValue <> Nothing Then
            obj_tabla.a_bol_esUrgente = CBool(rbl_esUrgente.SelectedValue)
        End If

        ' An empty result string means success; any text is an error message and is thrown below.
        If a_int_idRegistroSeleccionado = 0 Then
            str_resultado = obj_tabla.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)

            ' When duplicating, and only if the insert succeeded, the rows linked to
            ' a_int_idRegistroDuplicar in the intermediate tables are copied to the new id.
            If str_resultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.Duplicar Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias(NameOf(doc_tipoDocumento), a_int_idRegistroDuplicar, obj_tabla.a_int_id, samm_web.web.f_int_usuarioActual, samm_web.web.f_str_empresaActual(NameOf(doc_tipoDocumento)), samm_web.web.f_str_licencia(True))

            End If
        Else
            str_resultado = obj_tabla.f_strActualizar(Nothing)
        End If

        If str_resultado <> "" Then
            Throw New Exception(website.Resources.res_mensajes.errorGuardar & str_resultado)
        End If


        ' After an insert the new id differs from the previous 0; storing it makes the next save
        ' an update, and the controls are restyled for that state.
        If a_int_idRegistroSeleccionado <> obj_tabla.a_int_id Then
            a_int_idRegistroSeleccionado = obj_tabla.a_int_id
            s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting with "1=1" lets each condition be appended as " and ..." whether or not earlier
        ' ones were added; with no input the filter stays "1=1".
        Dim str_filtro As String = "1=1"

        ' Single quotes are doubled before being placed in the LIKE literal; for example typing
        ' Fac'1 in the first box gives "1=1 and [tipoDocumento] like '%Fac''1%'".
        If txt_tipoDocumento.Text <> "" Then : str_filtro += " and [tipoDocumento] like '%" + txt_tipoDocumento.Text.Replace("'", "''") + "%'" : End If
        If txt_tipoDocumento_codigo.Text <> "" Then : str_filtro += " and [tipoDocumento_codigo] like '%" + txt_tipoDocumento_codigo.Text.Replace("'", "''") + "%'" : End If

        ' The radio values are appended unquoted as numbers; with esSalida set to "1" the filter
        ' gains " and [esSalida] = 1".
        If rbl_esSalida.SelectedValue <> "" Then : str_filtro += " and [esSalida] = " + rbl_esSalida.SelectedValue : End If
        If rbl_mostrarBodega.SelectedValue <> "" Then : str_filtro += " and [mostrarBodega] = " + rbl_mostrarBodega.SelectedValue : End If
        If rbl_mostrarCentroCosto.SelectedValue <> "" Then : str_filtro += " and [mostrarCentroCosto] = " + rbl_mostrarCentroCosto.SelectedValue : End If
        If rbl_mostrarInconterm.SelectedValue <> "" Then : str_filtro += " and [mostrarInconterm] = " + rbl_mostrarInconterm.SelectedValue : End If
        If rbl_puedeSerMayor.SelectedValue <> "" Then : str_filtro += " and [puedeSerMayor] = " + rbl_puedeSerMayor.SelectedValue : End If
        If rbl_puedeSerMenor.SelectedValue <> "" Then : str_filtro += " and [puedeSerMenor] = " + rbl_puedeSerMenor.SelectedValue : End If

        Return str_filtro
    End Function

    ''' <summary>
    ''' Establecer mensaje de ayuda
    ''' </summary>
    Private Sub establecerToolTipAyuda()
        ' The help text from res_campoAyuda is placed inside a single-quoted JavaScript string
        ' passed to s_mostrarBocadillo on click or focus; leaving the field or typing hides
        ' tbl_bocadillo.
        txt_tipoDocumento.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_tipodocumento_tipodocumento + "')"
        txt_tipoDocumento.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_tipodocumento_tipodocumento + "')"
        txt_tipoDocumento.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoDocumento.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"


        txt_tipoDocumento_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_tipodocumento_tipodocumento_codigo + "')"
        txt_tipoDocumento_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_tipodocumento_tipodocumento_codigo + "')"
        txt_tipoDocumento_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_tipoDocumento_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        rbl_esSalida.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_tipodocumento_essalida + "')"
        rbl_esSalida.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Resources.res_campoAyuda.doc_tipodocumento_essalida + "')"
        ' While the pointer is over the list, document.onmousedown is cleared so clicking an
        ' option does not close the balloon; leaving the list restores ocultar_bocadillo.
        rbl_esSalida.Attributes.Item("onmouseover") = "document.onmousedown = null;"
        rbl_esSalida.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

    End Sub

    ''' <summary>
    ''' Quitar mensaje de ayuda
    ''' </summary>
    Private Sub quitarToolTipAyuda()

        ' Only the handlers that open the balloon are cleared; those that hide it remain.
        txt_tipoDocumento.Attributes.Item("onclick") = ""
        txt_tipoDocumento.Attributes.Item("onfocus") = ""

        txt_tipoDocumento_codigo.Attributes.Item("onclick") = ""
        txt_tipoDocumento_codigo.Attributes.Item("onfocus") = ""

        rbl_esSalida.Attributes.Item("onclick") = ""
        rbl_esSalida.Attributes.Item("onfocus") = ""


    End Sub

    ''' <summary>
    ''' Called by s_cambiarEstadoControles when entering Buscar, while s_ocultarControlesBusqueda is
    ''' called for Visualizar, Editar and Duplicar.
    ''' </summary>
    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub

End Class
End Namespace
