' Edits and searches subtype-of-catalog records in a reusable form control whose behaviour depends
' on the inherited form state: Leer for read-only, Buscar for search and Insertar for create or
' edit. On first load the labels are filled, and when an id arrives in the query string the record
' is bound. Binding decides whether the record can be edited and sets the form state. The save
' button either writes the record and asks the host to refresh, or builds a SQL filter from the
' fields and passes it to the host's grid.
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samm_logica
Imports website.Resources
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_cat_subtipoCatalogo_N
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Set by s_enlazar from the application's editability check on the record's uid; it chooses
    ''' between binding the type selector by value or showing its auxiliary text only.
    ''' </summary>
    Private m_bol_registroEditable As Boolean

#Region "INICIALIZACION"

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Binding only on the first request keeps posted-back user edits from being overwritten by
        ' the stored record.
        If Not IsPostBack Then
            Me.s_inicializarControles()
            ' A missing id compares equal to "" in VB, so binding is skipped; a non-numeric id
            ' makes CInt throw.
            If Request.QueryString("id") <> "" Then
                Me.s_enlazar(CInt(Request.QueryString("id")))

            End If
        End If

    End Sub

#End Region

#Region "BOTONES"

    Protected Sub imbGuardar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
        ' In Insertar state a failed save throws inside s_guardarFormulario, so the
        ' guardarRegistro event is raised only after a successful write. In Buscar state the
        ' filter string travels as the event's argument.
        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            Me.s_guardarFormulario()
            OnActualizaGrilla(New CommandEventArgs("guardarRegistro", ""))
        ElseIf Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            OnActualizaGrilla(New CommandEventArgs("ActualizaGrilla", Me.f_str_obtenerFiltro))
        End If
    End Sub

#End Region

#Region "CHECKBOX"

    Protected Sub chb_ayudaCampo_CheckedChanged(sender As Object, e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
        If Me.chb_ayudaCampo.Checked Then
            Me.establecerToolTipAyuda()
        Else
            Me.quitarToolTipAyuda()
        End If
    End Sub

#End Region

#Region "PROCEDIMIENTOS"

    Public Sub s_inicializarControles()
        Me.lbl_subtipoCatalogo.Text = res_metadata.cat_subtipocatalogo_subtipocatalogo
        Me.lbl_subtipoCatalogo_codigo.Text = res_metadata.cat_subtipocatalogo_subtipocatalogo_codigo
        Me.lbl_id_tipoCatalogo.Text = res_metadata.cat_subtipocatalogo_id_tipocatalogo
        Me.vlsFormulario.HeaderText = res_mensajes.camposObligatorios
    End Sub

    ''' <summary>
    ''' The base class runs first, then each state adds its own CSS suffix: "_blo" for read-only,
    ''' "_bus" for search, and none for editing.
    ''' </summary>
    Protected Overrides Sub s_cambiarEstadoControles()
        MyBase.s_cambiarEstadoControles()

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Leer Then
            Me.s_ocultarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            Me.txt_subtipoCatalogo.CssClass = "txt_formulario_blo"
            Me.txt_subtipoCatalogo_codigo.CssClass = "txt_formulario_blo"
            Me.bus_tipoCatalogo.CssClass = "_blo"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Buscar Then
            ' Entering search clears the fields so the filter does not carry values from a
            ' previously bound record.
            Me.s_limpiarControles()
            Me.s_mostrarControlesBusqueda()
            Me.s_quitarPropiedadesEdicion()
            Me.txt_subtipoCatalogo.CssClass = "txt_formulario_bus"
            Me.txt_subtipoCatalogo_codigo.CssClass = "txt_formulario_bus"
            Me.bus_tipoCatalogo.CssClass = "_bus"
        End If

        If Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar Then
            Me.s_ocultarControlesBusqueda()
            ' Only the editing state marks the type selector as required in the "form" validation
            ' group.
            Me.s_controlesEdicion()
            Me.txt_subtipoCatalogo.CssClass = "txt_formulario"
            Me.txt_subtipoCatalogo_codigo.CssClass = "txt_formulario"
            Me.bus_tipoCatalogo.CssClass = ""
        End If

    End Sub

    Public Overrides Sub s_limpiarControles()
        Me.txt_subtipoCatalogo.Text = ""
        Me.txt_subtipoCatalogo_codigo.Text = ""
        Me.bus_tipoCatalogo.s_limpiar()
    End Sub

    Public Overrides Sub Focus()
        MyBase.Focus()
        Me.SetFocus(Me.txt_subtipoCatalogo.ClientID)
    End Sub

    Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
        Dim l_obj_registro As cat_subtipoCatalogo

        ' Ids of zero or below leave the form untouched, so a new record starts blank.
        If p_int_idRegistro > 0 Then

            l_obj_registro = New cat_subtipoCatalogo(p_int_idRegistro, samm_web.web.f_int_usuarioActual)
            Me.a_int_idRegistroSeleccionado = p_int_idRegistro

            Me.a_str_uid = l_obj_registro.f_str_getUid()

            ' The editability check runs on the uid just read, so it must come after the record is
            ' loaded.
            Me.m_bol_registroEditable = samm_logica.Aplicacion.f_bol_registroEditable(Me.a_str_uid, "cat_subtipoCatalogo")

            If Not m_bol_registroEditable Then
                ' Read-only records load auxiliary data so the type's display text can be shown
                ' without binding the selector's value.
                l_obj_registro.f_str_enlazarAuxiliares()
            End If

            With l_obj_registro
                Me.txt_subtipoCatalogo.Text = .a_str_subtipoCatalogo
                Me.txt_subtipoCatalogo_codigo.Text = .a_str_subtipoCatalogo_codigo

                If m_bol_registroEditable Then
                    Me.bus_tipoCatalogo.ValorSeleccionado = .a_int_id_tipoCatalogo
                    Me.bus_tipoCatalogo.a_str_texto = ""
                Else
                    Me.bus_tipoCatalogo.a_str_texto = .a_str_tipoCatalogo_aux
                End If

            End With

            ' An editable record opens in Insertar state only if the user holds the matching
            ' create or edit permission. Otherwise, or when the record is not editable, the form
            ' is read-only.
            If m_bol_registroEditable Then

                If Me.a_int_idRegistroSeleccionado = 0 AndAlso Me.a_bln_puedeCrear Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                ElseIf Me.a_int_idRegistroSeleccionado > 0 AndAlso Me.a_bln_puedeEditar Then
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Insertar
                Else
                    Me.a_enu_estadoFormulario = enu_estadoFormulario.Leer
                End If

            Else
                Me.a_enu_estadoFormulario = enu_estadoFormulario.Leer
            End If
        End If
    End Sub

    Public Sub s_guardarFormulario()
        Dim l_obj_registro As cat_subtipoCatalogo
        Dim l_str_res As String

        l_str_res = ""
        ' With a selected id of 0 a new object is built, and the insert branch is taken further
        ' down.
        l_obj_registro = New cat_subtipoCatalogo(Me.a_int_idRegistroSeleccionado, samm_web.web.f_int_usuarioActual)
        l_obj_registro.a_str_subtipoCatalogo = Me.txt_subtipoCatalogo.Text

        l_obj_registro.a_str_subtipoCatalogo_codigo = Me.txt_subtipoCatalogo_codigo.Text

        ' -1 means no type is chosen, so the object's type id is left as constructed.
        If Me.bus_tipoCatalogo.ValorSeleccionado <> -1 Then
            l_obj_registro.a_int_id_tipoCatalogo = Me.bus_tipoCatalogo.ValorSeleccionado
        End If

        If Me.a_int_idRegistroSeleccionado = 0 Then
            l_str_res = l_obj_registro.f_strInsertar(samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual, Nothing)
        Else
            l_str_res = l_obj_registro.f_strActualizar(Nothing)
        End If
        ' The data layer signals success with an empty string; any other text is appended to the
        ' save-error message.
        If l_str_res <> "" Then
            Throw New Exception(res_mensajes.errorGuardar & l_str_res)
        Else


            ' After an insert the object's id becomes the selected id, so a later save on the same
            ' form updates instead of inserting again.
            Me.a_int_idRegistroSeleccionado = l_obj_registro.a_int_id

            If Request.QueryString("nx") <> "" Then
                ' When opened from another window with nx, the new id and a callback name are
                ' handed to the opener before closing. Example: id 42 and nx "tipo" give
                ' capturarNuevoID('42','s_busquedaAvanzada_tipo()').
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.opener.capturarNuevoID('" & CStr(Me.a_int_idRegistroSeleccionado) & "','s_busquedaAvanzada_" & System.Web.HttpUtility.JavaScriptStringEncode(Request.QueryString("nx")) & "()');window.close()", False)
            Else
                CType(Page.Master, samm_web.MasterPage).s_aplicarScript(Me, "window.close();", False)
            End If

            Me.s_cambiarEstadoControles()
        End If

    End Sub

    Public Overrides Function f_str_obtenerFiltro() As String
        ' Starting from "1=1" lets every optional clause begin with " and", whatever combination
        ' of fields is filled.
        Dim l_str_filtro As String = "1=1"

        If Me.txt_subtipoCatalogo.Text <> "" Then
            ' Doubling single quotes keeps a typed apostrophe inside the LIKE literal. Example:
            ' O'Neil with type 3 yields 1=1 and [subtipoCatalogo] like '%O''Neil%' and
            ' [id_tipoCatalogo] =3.
            l_str_filtro &= " and [subtipoCatalogo] like '%" & Replace(Me.txt_subtipoCatalogo.Text, "'", "''") & "%'"
        End If

        If Me.txt_subtipoCatalogo_codigo.Text <> "" Then
            l_str_filtro &= " and [subtipoCatalogo_codigo] like '%" & Replace(Me.txt_subtipoCatalogo_codigo.Text, "'", "''") & "%'"
        End If

        If Me.bus_tipoCatalogo.ValorSeleccionado <> -1 Then
            ' The selected value is an integer, so it is concatenated without quoting.
            l_str_filtro &= " and [id_tipoCatalogo] =" & CStr(Me.bus_tipoCatalogo.ValorSeleccionado)
        End If

        Return l_str_filtro
    End Function

    Private Sub establecerToolTipAyuda()
        ' Click and focus show the help bubble with the field's help text, while blur and keypress
        ' hide the bubble again.
        Me.txt_subtipoCatalogo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_subtipocatalogo_subtipocatalogo & "')"
        Me.txt_subtipoCatalogo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_subtipocatalogo_subtipocatalogo & "')"
        Me.txt_subtipoCatalogo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_subtipoCatalogo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        Me.txt_subtipoCatalogo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_subtipocatalogo_subtipocatalogo_codigo & "')"
        Me.txt_subtipoCatalogo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & res_campoAyuda.cat_subtipocatalogo_subtipocatalogo_codigo & "')"
        Me.txt_subtipoCatalogo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
        Me.txt_subtipoCatalogo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

        ' The type selector receives its help text through its own property instead of client
        ' attributes.
        Me.bus_tipoCatalogo.textoBocadillo = res_campoAyuda.cat_subtipocatalogo_id_tipocatalogo

    End Sub

    Private Sub quitarToolTipAyuda()
        ' Only the handlers that show the bubble are cleared; blur and keypress still hide it.
        Me.txt_subtipoCatalogo.Attributes.Item("onclick") = ""
        Me.txt_subtipoCatalogo.Attributes.Item("onfocus") = ""

        Me.txt_subtipoCatalogo_codigo.Attributes.Item("onclick") = ""
        Me.txt_subtipoCatalogo_codigo.Attributes.Item("onfocus") = ""

        Me.bus_tipoCatalogo.textoBocadillo = ""
    End Sub

    Private Sub s_mostrarControlesBusqueda()

    End Sub

    Private Sub s_ocultarControlesBusqueda()

    End Sub

    Private Sub s_controlesEdicion()
        ' The group name must match the validation group of the form's other validators for the
        ' required check to fire on save.
        Me.bus_tipoCatalogo.a_str_grupoValidacion = "form"
        Me.bus_tipoCatalogo.a_bln_obligatorio = True

    End Sub

    Private Sub s_quitarPropiedadesEdicion()

        Me.bus_tipoCatalogo.a_bln_obligatorio = False
        Me.bus_tipoCatalogo.a_bln_obligatorio = False

    End Sub

#End Region

End Class
End Namespace
