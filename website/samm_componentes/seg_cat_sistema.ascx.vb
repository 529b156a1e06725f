' Provides the edit, view and search form for one system record, which other records can be linked
' to through a lookup field. Page_Load fills labels only on the first request. The save button
' either stores the record and asks the host to refresh its grid, or in search mode sends the host
' a filter string built from the fields. s_enlazar loads a record by id and sets the form state
' from its editability and the user's rights. s_cambiarEstadoControles then restyles the fields
' for that state, and s_guardarFormulario later inserts or updates using the same selected id.
Imports website.samm_web.web
Imports capadatos
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Web.UI.WebControls
Imports samm_logica
Imports System.Web.UI
Imports website.samm_controles
Imports OfficeOpenXml
Imports Utilidades

Namespace samm_componentes
Partial Public Class controles_seg_cat_sistema
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from the record's uid. It decides whether the lookup gets a raw id or
    ''' display text, and whether the form may leave view-only mode.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Labels come from resource files and are set only once; on postbacks they keep their
        ' earlier values.
        If Not IsPostBack Then
            s_inicializarControles()

        End If
    End Sub

    Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' Saving happens only in edit or duplicate state, and the master page's upp_barra panel is
        ' refreshed afterwards. Search state sends the current filter to the grid instead. Other
        ' states do nothing.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.EDITAR Or Me.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR) Then
            s_guardarFormulario()
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
            DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
        ElseIf (Me.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR) Then
            OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro))
        End If
    End Sub

    Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        ' Toggles the help bubbles on the fields to match the checkbox.
        If chb_ayudaCampo.Checked Then
            establecerToolTipAyuda()
        Else
            quitarToolTipAyuda()
        End If
    End Sub

    Public Sub s_inicializarControles()
        lbl_sistema.Text = Global.website.Resources.res_metadata.cat_sistema_sistema
        lbl_sistema_codigo.Text = Global.website.Resources.res_metadata.cat_sistema_sistema_codigo
        vlsFormulario.HeaderText = Global.website.Resources.res_mensajes.camposObligatorios
        lbl_idSistema.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "idSistema")

        ' Tells the lookup control which page it belongs to.
        bus_idSistema.a_str_pagina = "sistema"

    End Sub

    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        ' Each state picks its own CSS class for every field. In all three branches the lookup
        ' gets a_bol_postBack = False, so picking a value does not post back.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.VISUALIZAR) Then
            s_ocultarControlesBusqueda()
            txt_sistema.CssClass = "txt_formulario_blo"
            txt_sistema_codigo.CssClass = "txt_formulario_blo"
            bus_idSistema.CssClass = "_blo"
            bus_idSistema.a_bol_postBack = False


        End If


        ' Search mode first clears every field, so a search starts with no leftover record values.
        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.BUSCAR) Then
            s_limpiarControles()
            s_mostrarControlesBusqueda()
            txt_sistema.CssClass = "txt_formulario_bus"
            txt_sistema_codigo.CssClass = "txt_formulario_bus"
            bus_idSistema.CssClass = "_bus"
            bus_idSistema.a_bol_postBack = False


        End If


        If (Me.a_enu_estadoFormulario = enu_estadoFormulario.EDITAR Or Me.a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR) Then
            s_ocultarControlesBusqueda()
            txt_sistema.CssClass = "txt_formulario"
            txt_sistema_codigo.CssClass = "txt_formulario"
            bus_idSistema.CssClass = ""
            bus_idSistema.a_bol_postBack = False

        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        txt_sistema.Text = ""
        txt_sistema_codigo.Text = ""
        ' Clearing the lookup also clears its selection. f_str_obtenerFiltro and
        ' s_guardarFormulario then see -1 there.
        bus_idSistema.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        SetFocus(txt_sistema.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        ' Ids of 0 or less are ignored and leave the form untouched.
        If p_int_idRegistro > 0 Then
            Dim objCat_sistema As New samm_datos.cat_sistema(p_int_idRegistro, f_int_usuarioActual)
            a_int_idRegistroSeleccionado = p_int_idRegistro

            a_str_uid = objCat_sistema.f_str_getUid()
            m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_sistema")
            ' Auxiliary data is loaded only for records that can't be edited. Their lookup shows
            ' the linked system's text (a_str_sistema_aux) rather than a selectable id.
            If (Not m_bol_registroEditable) Then
                objCat_sistema.f_str_enlazarAuxiliares()
            End If

            txt_sistema.Text = objCat_sistema.a_str_sistema
            txt_sistema_codigo.Text = objCat_sistema.a_str_sistema_codigo

            If m_bol_registroEditable Then
                bus_idSistema.ValorSeleccionado = objCat_sistema.a_int_id_sistema
                bus_idSistema.a_str_texto = ""
            Else
                bus_idSistema.a_str_texto = objCat_sistema.a_str_sistema_aux
            End If

            ' Gives the lookup a condition that leaves out the record being shown. For record 7
            ' the condition is id<>7.
            bus_idSistema.a_str_filtroTemporal = "id<>" & p_int_idRegistro

            ' A record that can't be edited is always view-only. An editable one opens for editing
            ' only if the user has edit rights.
            If (m_bol_registroEditable) Then
                If a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear Then
                    a_enu_estadoFormulario = enu_estadoFormulario.EDITAR
                ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
                    a_enu_estadoFormulario = enu_estadoFormulario.EDITAR
                Else
                    a_enu_estadoFormulario = enu_estadoFormulario.VISUALIZAR
                End If
            Else
                a_enu_estadoFormulario = enu_estadoFormulario.VISUALIZAR
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        Dim objCat_sistema As New samm_datos.cat_sistema(a_int_idRegistroSeleccionado, f_int_usuarioActual)
        Dim strResultado As String = ""

        objCat_sistema.a_str_sistema = txt_sistema.Text
        objCat_sistema.a_str_sistema_codigo = txt_sistema_codigo.Text

        ' -1 means nothing is chosen in the lookup, so the record keeps whatever id_sistema it
        ' loaded with.
        If Not bus_idSistema.ValorSeleccionado = -1 Then
            objCat_sistema.a_int_id_sistema = bus_idSistema.ValorSeleccionado
        End If


        ' An id of 0 means a new record, so it is inserted. Any other id is updated.
        If a_int_idRegistroSeleccionado = 0 Then
            strResultado = objCat_sistema.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)
            ' An empty result means success. Only then, in duplicate state, are the source
            ' record's rows in the linked tables copied to the new id.
            If strResultado = "" AndAlso a_enu_estadoFormulario = enu_estadoFormulario.DUPLICAR Then
                Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_sistema", a_int_idRegistroDuplicar, objCat_sistema.a_int_id, f_int_usuarioActual, f_str_empresaActual("cat_sistema"), f_str_licencia(True))
            End If
        Else
            strResultado = objCat_sistema.f_strActualizar(Nothing)
        End If

        ' Any non-empty result from insert or update is raised as an error, with the standard
        ' save-error message placed in front.
        If Not strResultado = "" Then
            Throw New Exception(Global.website.Resources.res_mensajes.errorGuardar & strResultado)
        End If

        ' After an insert the id changes from 0 to the new one. The form keeps that id and
        ' restyles its controls, so the next save becomes an update.
        If Not a_int_idRegistroSeleccionado = objCat_sistema.a_int_id Then
            a_int_idRegistroSeleccionado = objCat_sistema.a_int_id
            s_cambiarEstadoControles()
        End If
    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starts with 1=1 so every later condition can simply add " and ...". Text fields match
        ' anywhere in the column, and single quotes are doubled: o'x becomes like '%o''x%'. With
        ' every field empty the filter stays 1=1.
        Dim strFiltro As String = "1=1"
        If Not txt_sistema.Text = "" Then
            strFiltro += " and [sistema] like '%" + txt_sistema.Text.Replace("'", "''") + "%'"
        End If
        If Not txt_sistema_codigo.Text = "" Then
            strFiltro += " and [sistema_codigo] like '%" + txt_sistema_codigo.Text.Replace("'", "''") + "%'"
        End If
        If bus_idSistema.ValorSeleccionado <> -1 Then
            strFiltro += " and [id_sistema] =" & bus_idSistema.ValorSeleccionado
        End If
        Return strFiltro
    End Function


    Private Sub establecerToolTipAyuda()
        ' onclick and onfocus show the field's help text in a bubble, while onblur and keypress
        ' hide it. The help text goes inside a single-quoted JavaScript argument.
        txt_sistema.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Global.website.Resources.res_campoAyuda.cat_sistema_sistema + "')"
        txt_sistema.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Global.website.Resources.res_campoAyuda.cat_sistema_sistema + "')"
        txt_sistema.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sistema.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        txt_sistema_codigo.Attributes("onclick") = "javascript:s_mostrarBocadillo(event,'" + Global.website.Resources.res_campoAyuda.cat_sistema_sistema_codigo + "')"
        txt_sistema_codigo.Attributes("onfocus") = "javascript:s_mostrarBocadillo(event,'" + Global.website.Resources.res_campoAyuda.cat_sistema_sistema_codigo + "')"
        txt_sistema_codigo.Attributes("onblur") = "javascript: ocultar('tbl_bocadillo');"
        txt_sistema_codigo.Attributes("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        bus_idSistema.textoBocadillo = f_str_textoDesdeArchivoRecurso("res_campoAyuda", "gen_zona_id_sistema")

    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the show handlers are cleared. The blur and keypress handlers stay, and they only
        ' hide the bubble.
        txt_sistema.Attributes("onclick") = ""
        txt_sistema.Attributes("onfocus") = ""

        txt_sistema_codigo.Attributes("onclick") = ""
        txt_sistema_codigo.Attributes("onfocus") = ""

        bus_idSistema.textoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()
    End Sub

    Private Sub s_ocultarControlesBusqueda()
    End Sub


End Class
End Namespace
